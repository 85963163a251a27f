using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using clsSATImprime.Classes;
using Xunit;

// The tests change the working folder and the stand-in's output setting, which the process shares.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace clsSATImprime.Tests
{
    /// <summary>
    /// The printing jobs through SATImprime, set up as 002's clsSATSHP.AcionarImpressora does, on the
    /// CIDPrinter stand-in (PrintiD) and on a serial port that is a socat pty (PRIRIRO); then the
    /// rules they rest on.
    /// </summary>
    public class SATImprimeTests : IDisposable
    {
        private const string cstVenda = "35261211111111000191599000000010001231234567";
        private const string cstCanc = "35261211111111000191599000000010001241234568";
        private static readonly string sDados = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados");
        private readonly string m_sPasta;
        private readonly string m_sPastaAnterior;
        private readonly string m_sSaida;

        public SATImprimeTests()
        {
            m_sPasta = Path.Combine(Path.GetTempPath(), "clsSATImprime.Tests." + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(m_sPasta);
            m_sPastaAnterior = Environment.CurrentDirectory;
            Environment.CurrentDirectory = m_sPasta;
            m_sSaida = Path.Combine(m_sPasta, "printid.txt");
            Environment.SetEnvironmentVariable("CIDPRINTER_SAIDA", m_sSaida);
            CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture = new CultureInfo("pt-BR");
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = m_sPastaAnterior;
            try { Directory.Delete(m_sPasta, true); } catch (Exception) { }
        }

        #region "Ajuda"

        /// <summary>
        /// One call as clsSATSHP.AcionarImpressora makes it; gives back its result.
        /// </summary>
        private static (bool bRet, string sCodigo, string sMensagem, string sRetorno) Executar(string sImpressora, string sFuncao,
            char cTipo = 'V', string sXmlFile = "", string sXml = "", string[] asTexto = null, string sPorta = "1", string sCfg = "")
        {
            SATImprime oIMP = new SATImprime();
            oIMP.Impressora = oIMP.StrToEnumTipoImpressora(sImpressora);
            Assert.NotEqual(oIMP.TipoSemImpressora, oIMP.Impressora);
            oIMP.Porta = sPorta;
            oIMP.PortaCfg = "115200;";
            oIMP.QualFuncao = oIMP.StrToEnumQualFuncao(sFuncao);
            oIMP.DadosAdicionaisCfg = sCfg;
            oIMP.Xml = sXml;
            oIMP.XmlFile = sXmlFile;
            oIMP.XmlTipo = cTipo;
            oIMP.asTexto = asTexto;
            bool bRet = oIMP.ExecutarFuncaoImpressora();
            var oRet = (bRet, oIMP.Codigo, oIMP.Mensagem, oIMP.RetornoImpressora);
            oIMP.Dispose();
            return oRet;
        }

        private string Impresso()
        {
            return File.ReadAllText(m_sSaida, Encoding.UTF8);
        }

        #endregion

        #region "Trabalhos"

        [Fact]
        public void CupomVenda_PrintiD_ImprimeItensTotaisPagamentoChaveEQRCode()
        {
            var oRet = Executar("PrintiD", "DanfeSAT", 'V', Path.Combine(sDados, "AD" + cstVenda + ".xml"));

            Assert.True(oRet.bRet, oRet.sMensagem);
            Assert.Equal("1", oRet.sCodigo);
            string s = Impresso();
            Assert.Contains("RUA DAS FLORES, 100 - LOJA 1 - SAO PAULO/SP", s);
            Assert.Matches(@"001 0001 ARROZ 5KG 1 UN X 22,90\(3.10\) +22,90", s);
            Assert.Matches(@"002 0002 FEIJAO PRETO 1KG 2 UN X 8,50\(2.30\) +17,00", s);
            Assert.Matches(@"003 0003 CAFE 500G 1 UN X 15,75\(2.10\) +15,75", s);
            Assert.Matches(@"N +\|TOTAL R\$ +55,65", s);
            Assert.Matches(@"Dinheiro +40,00", s);
            Assert.Matches(@"Cartão de Crédito +20,00", s);
            Assert.Matches(@"Troco R\$ +4,35", s);
            Assert.Contains("3526 1211 1111 1100 0191 5990 0000 0010 0012 3123 4567".Replace(" ", "  "), s);
            Assert.Contains("[CODE128 altura 50 largura 2 texto Acima] " + cstVenda, s);
            Assert.Contains("] CFe" + cstVenda + "|20261215143005|55.65|12345678909|QRVENDA123==", s);
            Assert.Matches(@"corte parcial -+\r?\n==== CIDPrintiD Finalizar ====\r?\n$", s);
        }

        [Fact]
        public void CupomCancelamento_PrintiD_LeAVendaAoLado()
        {
            var oRet = Executar("PrintiD", "DanfeSAT", 'C', Path.Combine(sDados, "CFeCanc" + cstCanc + ".xml"));

            Assert.True(oRet.bRet, oRet.sMensagem);
            string s = Impresso();
            Assert.Contains("CANCELAMENTO", s);
            Assert.Contains("TOTAL R$ 55,65", s);
            // The sold CF-e's QR Code signature only stands in its AD file.
            Assert.Contains("] CFe" + cstVenda + "|20261215143005|55.65|12345678909|QRVENDA123==", s);
            Assert.Contains("[CODE128 altura 50 largura 2 texto Acima] " + cstCanc, s);
            Assert.Contains("] CFe" + cstCanc + "|20261215144510|55.65|12345678909|QRCANC456==", s);
        }

        [Fact]
        public void CupomPeloConteudoXml_SemArquivo()
        {
            var oRet = Executar("PrintiD", "DanfeSAT", 'V', "", File.ReadAllText(Path.Combine(sDados, "AD" + cstVenda + ".xml")));

            Assert.True(oRet.bRet, oRet.sMensagem);
            Assert.Contains("CAFE 500G", Impresso());
        }

        [Fact]
        public void TextoLivre_PrintiD_CortaNaMarca()
        {
            var oRet = Executar("PrintiD", "TextoLivre", asTexto: new[] { "LINHA UM", "<gui></gui>", "LINHA DOIS" });

            Assert.True(oRet.bRet, oRet.sMensagem);
            string[] asLinhas = File.ReadAllLines(m_sSaida).Skip(1).ToArray();
            Assert.Equal(new[] { "|LINHA UM", "corte", "|LINHA DOIS", "corte", "Finalizar" },
                         asLinhas.Select(l => l.Trim().Contains("corte") ? "corte" : l.Contains("Finalizar") ? "Finalizar" : l.Trim()).ToArray());
        }

        [Fact]
        public void TextoLivreEGaveta_PRIRIRO_PelaPortaSerial()
        {
            string sArq = Path.Combine(m_sPasta, "serial.out");
            Process oSocat = Process.Start(new ProcessStartInfo("socat",
                "-u pty,raw,echo=0,link=COM7,ignoreeof OPEN:serial.out,creat,append") { UseShellExecute = false, WorkingDirectory = m_sPasta });
            try
            {
                for (int i = 0; i < 50 && !File.Exists(Path.Combine(m_sPasta, "COM7")); i++)
                    Thread.Sleep(100);

                var oTexto = Executar("PRIRIRO", "TextoLivre", asTexto: new[] { "LINHA UM", "<gui></gui>", "AÇÃO" }, sPorta: "7");
                var oGaveta = Executar("PRIRIRO", "AcionarGaveta", sPorta: "7");

                Assert.True(oTexto.bRet, oTexto.sMensagem);
                Assert.True(oGaveta.bRet, oGaveta.sMensagem);
                Assert.Equal("1", oGaveta.sCodigo);
                byte[] abEsperado = Encoding.GetEncoding(28591).GetBytes("LINHA UM\n\x1B\x6D" + "AÇÃO\n" + new string('\n', 7) + "\x1B\x6D" + "\x1B\x76\x8C");
                for (int i = 0; i < 50 && (!File.Exists(sArq) || new FileInfo(sArq).Length < abEsperado.Length); i++)
                    Thread.Sleep(100);
                Assert.Equal(abEsperado, File.ReadAllBytes(sArq));
            }
            finally
            {
                oSocat.Kill();
                oSocat.WaitForExit();
            }
        }

        [Fact]
        public void Gaveta_PrintiD_AbreELeOEstado()
        {
            Assert.Equal("0", Executar("PrintiD", "StatusGaveta").sRetorno);

            var oRet = Executar("PrintiD", "AcionarGaveta", sCfg: "1-C2");

            Assert.True(oRet.bRet, oRet.sMensagem);
            Assert.Contains("[gaveta: pulso Pino5 200/250 ms]", Impresso());
            Assert.Equal("1", Executar("PrintiD", "StatusGaveta").sRetorno);
        }

        [Fact]
        public void ImpressoraDesconhecida_FicaSemImpressora()
        {
            SATImprime oIMP = new SATImprime();

            Assert.Equal(oIMP.TipoSemImpressora, oIMP.StrToEnumTipoImpressora("DarumaDR700"));
            Assert.Equal(clsPublicas.eTipoImpressora.PrintiD, oIMP.StrToEnumTipoImpressora("printid"));
            oIMP.Impressora = oIMP.TipoSemImpressora;
            Assert.False(oIMP.ExecutarFuncaoImpressora());
            Assert.Equal("-500005", oIMP.Codigo);
            Assert.False(File.Exists(m_sSaida));
        }

        [Fact]
        public void XmlIlegivel_VoltaCodigoDeErro()
        {
            File.WriteAllText(Path.Combine(m_sPasta, "ruim.xml"), "<CFe><infCFe>");

            var oRet = Executar("PrintiD", "DanfeSAT", 'V', Path.Combine(m_sPasta, "ruim.xml"));

            Assert.False(oRet.bRet);
            Assert.Equal("999999", oRet.sCodigo);
            Assert.StartsWith("CLSLERXML.Ler:", oRet.sMensagem);
        }

        [Fact]
        public void CancelamentoSemAVenda_VoltaErroDaImpressora()
        {
            string sCanc = Path.Combine(m_sPasta, "CFeCanc" + cstCanc + ".xml");
            File.Copy(Path.Combine(sDados, "CFeCanc" + cstCanc + ".xml"), sCanc);

            var oRet = Executar("PrintiD", "DanfeSAT", 'C', sCanc);

            Assert.False(oRet.bRet);
            Assert.Equal("0", oRet.sCodigo);
            Assert.Equal("Erro Retornado Pela Impressora", oRet.sMensagem);
        }

        #endregion

        #region "Regras"

        [Fact]
        public void Tags_TextoComparacaoERemocao()
        {
            Assert.Equal("<ajustar>", clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar));
            Assert.Equal("</ajustar>", clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar));
            Assert.False(clsPublicas.ContemTAG("<n><ce>X</ce></n>", clsPublicas.TextTag.TAGi_c));
            Assert.True(clsPublicas.ContemTAG("<n><c>X</c></n>", clsPublicas.TextTag.TAGi_c));
            Assert.True(clsPublicas.ContemTAG("<GUI></GUI>", clsPublicas.TextTag.TAGi_gui));
            Assert.Equal("TOTAL R$|55,65", clsPublicas.RemoverTodasTags("<n><b><ajustar>TOTAL R$|55,65</ajustar></b></n><l></l>"));
            Assert.Equal("caixa <5 kg>", clsPublicas.RemoverTodasTags("<ae>caixa <5 kg></ae>"));
            Assert.Equal(new string('-', 48), clsPublicas.PadCenter(string.Empty, 48, '-'));
            Assert.Equal("**ab**", clsPublicas.PadCenter("ab", 6, '*'));
        }

        [Fact]
        public void UFIBGe_CodigosDosEstados()
        {
            const string sEsperado = "11RO 12AC 13AM 14RR 15PA 16AP 17TO 21MA 22PI 23CE 24RN 25PB 26PE 27AL 28SE 29BA " +
                                     "31MG 32ES 33RJ 35SP 41PR 42SC 43RS 50MS 51MT 52GO 53DF";
            Assert.Equal(sEsperado, string.Join(" ", sEsperado.Split(' ').Select(s => s.Substring(0, 2) + ((clsPublicas.eUFIBGe)Convert.ToInt16(s.Substring(0, 2))))));
            Assert.Equal(27, Enum.GetValues(typeof(clsPublicas.eUFIBGe)).Length);
        }

        #endregion
    }
}
