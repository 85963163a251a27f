// Stand-in of CIDPrinter, the .NET library of the PrintiD receipt printers (ICIDPrint, CIDPrintiD and
// their enums), with only the members that clsSATImprime's clsPrintiD calls. It plays the printer:
// what it is told to print goes, as text a person can read, to the file named by the environment
// variable CIDPRINTER_SAIDA (default CIDPrinter.txt in the working folder): each line with its
// alignment and emphasis, bar codes and QR codes as their data, commands as hex, cuts and drawer
// pulses. A pulse opens the drawer; the state is kept beside that file, with the extension .gaveta,
// so it survives between runs. Deleting the .gaveta file is closing the drawer by hand.
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace CIDPrinter
{
    public enum PinoGaveta { Pino2, Pino5 }

    public enum TipoCorte { Total, Parcial }

    public enum PosicaoCaracteresBarras { Acima }

    public enum TipoCodigoBarras { CODE128 }

    public enum QRCorrecaoErro { L }

    public enum QRModelo { Modelo2 }

    /// <summary>
    /// BaixoAntesDeAbrir: the drawer is closed (no pulse since it was last closed).
    /// </summary>
    public enum StatusGaveta { BaixoAntesDeAbrir, Aberta }

    public interface ICIDPrint
    {
        void Iniciar();
        void Finalizar();
        void AbrirGaveta(PinoGaveta ePino, int iTempoLigado, int iTempoDesligado);
        void AtivarGuilhotina(TipoCorte eCorte);
        void EnviarComando(byte[] abComando);
        void ConfigurarCodigoDeBarras(int iAltura, int iLargura, PosicaoCaracteresBarras ePosicao);
        void ImprimirCodigoDeBarras(string sCodigo, TipoCodigoBarras eTipo);
        void ImprimirCodigoQR(string sCodigo, int iTamanho, QRCorrecaoErro eCorrecao, QRModelo eModelo);
        void AlinharEsquerda();
        void AlinharDireita();
        void AlinharCentral();
        void ImprimirFormatado(string sTexto, bool bItalico, bool bSublinhado, bool bExpandido, bool bNegrito, bool bCondensado);
        void Imprimir(string sTexto);
        StatusGaveta LerStatusGaveta();
    }

    public class CIDPrintiD : ICIDPrint
    {
        #region "Variaveis"

        private StreamWriter m_oSaida;
        private readonly StringBuilder m_sbLinha = new StringBuilder();
        private char m_cAlinhamento = 'E';
        private string m_sEstilo = string.Empty;
        private int m_iColunas = 48;
        private string m_sBarras = "altura 162 largura 3 texto Abaixo";

        #endregion

        #region "Arquivos"

        private static string ArquivoSaida
        {
            get
            {
                string sArq = Environment.GetEnvironmentVariable("CIDPRINTER_SAIDA");
                return string.IsNullOrEmpty(sArq) ? Path.Combine(Environment.CurrentDirectory, "CIDPrinter.txt") : sArq;
            }
        }

        private static string ArquivoGaveta
        {
            get { return Path.ChangeExtension(ArquivoSaida, ".gaveta"); }
        }

        #endregion

        #region "ICIDPrint"

        public void Iniciar()
        {
            Finalizar();
            m_oSaida = new StreamWriter(ArquivoSaida, true, new UTF8Encoding(false)) { AutoFlush = true };
            m_cAlinhamento = 'E';
            m_oSaida.WriteLine("==== CIDPrintiD Iniciar " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " ====");
        }

        public void Finalizar()
        {
            if (m_oSaida == null)
                return;
            Quebrar();
            m_oSaida.WriteLine("==== CIDPrintiD Finalizar ====");
            m_oSaida.Dispose();
            m_oSaida = null;
        }

        public void AbrirGaveta(PinoGaveta ePino, int iTempoLigado, int iTempoDesligado)
        {
            Registrar("[gaveta: pulso " + ePino + " " + iTempoLigado + "/" + iTempoDesligado + " ms]");
            File.WriteAllText(ArquivoGaveta, "aberta");
        }

        public void AtivarGuilhotina(TipoCorte eCorte)
        {
            Registrar("-------------------- corte " + (eCorte == TipoCorte.Total ? "total" : "parcial") + " --------------------");
        }

        public void EnviarComando(byte[] abComando)
        {
            if (abComando == null || abComando.Length == 0)
                throw new ArgumentException("CIDPrintiD: comando vazio");
            Registrar("[comando " + BitConverter.ToString(abComando).Replace('-', ' ') + "]");
        }

        public void ConfigurarCodigoDeBarras(int iAltura, int iLargura, PosicaoCaracteresBarras ePosicao)
        {
            m_sBarras = "altura " + iAltura + " largura " + iLargura + " texto " + ePosicao;
        }

        public void ImprimirCodigoDeBarras(string sCodigo, TipoCodigoBarras eTipo)
        {
            // CODE128 codes the 128 ASCII characters only.
            if (string.IsNullOrEmpty(sCodigo) || sCodigo.Any(c => c > 127))
                throw new ArgumentException("CIDPrintiD: codigo de barras invalido: " + sCodigo);
            Registrar("[" + eTipo + " " + m_sBarras + "] " + sCodigo);
        }

        public void ImprimirCodigoQR(string sCodigo, int iTamanho, QRCorrecaoErro eCorrecao, QRModelo eModelo)
        {
            if (string.IsNullOrEmpty(sCodigo))
                throw new ArgumentException("CIDPrintiD: QR Code vazio");
            Registrar("[QR " + eModelo + " correcao " + eCorrecao + " modulo " + iTamanho + "] " + sCodigo);
        }

        public void AlinharEsquerda() { ExigirIniciada(); m_cAlinhamento = 'E'; }

        public void AlinharDireita() { ExigirIniciada(); m_cAlinhamento = 'D'; }

        public void AlinharCentral() { ExigirIniciada(); m_cAlinhamento = 'C'; }

        public void ImprimirFormatado(string sTexto, bool bItalico, bool bSublinhado, bool bExpandido, bool bNegrito, bool bCondensado)
        {
            m_sEstilo = (bNegrito ? "N" : "") + (bItalico ? "I" : "") + (bSublinhado ? "S" : "") + (bExpandido ? "E" : "") + (bCondensado ? "C" : "");
            m_iColunas = bExpandido ? 24 : (bCondensado ? 64 : 48);
            Escrever(sTexto);
        }

        public void Imprimir(string sTexto)
        {
            m_sEstilo = string.Empty;
            m_iColunas = 48;
            Escrever(sTexto);
        }

        public StatusGaveta LerStatusGaveta()
        {
            ExigirIniciada();
            return File.Exists(ArquivoGaveta) && File.ReadAllText(ArquivoGaveta).Trim() == "aberta" ? StatusGaveta.Aberta : StatusGaveta.BaixoAntesDeAbrir;
        }

        #endregion

        #region "Private methods"

        private void ExigirIniciada()
        {
            if (m_oSaida == null)
                throw new InvalidOperationException("CIDPrintiD: impressora nao iniciada (Iniciar)");
        }

        /// <summary>
        /// Text goes into the line buffer; each line feed prints the line, aligned in the columns of
        /// its style, after a margin that names the emphasis (N bold, I italic, S underline,
        /// E expanded, C condensed).
        /// </summary>
        private void Escrever(string sTexto)
        {
            ExigirIniciada();
            foreach (char c in sTexto ?? string.Empty)
            {
                if (c == '\n')
                    Quebrar(true);
                else if (c != '\r')
                    m_sbLinha.Append(c);
            }
        }

        private void Quebrar(bool bLinhaVazia = false)
        {
            if (m_sbLinha.Length == 0 && !bLinhaVazia)
                return;
            string sLinha = m_sbLinha.ToString();
            m_sbLinha.Clear();
            if (m_cAlinhamento == 'C')
                sLinha = sLinha.PadLeft((m_iColunas + sLinha.Length) / 2);
            else if (m_cAlinhamento == 'D')
                sLinha = sLinha.PadLeft(m_iColunas);
            m_oSaida.WriteLine((m_sEstilo.PadRight(5) + "|" + sLinha).TrimEnd());
        }

        private void Registrar(string sLinha)
        {
            ExigirIniciada();
            Quebrar();
            m_oSaida.WriteLine(sLinha);
        }

        #endregion
    }
}
