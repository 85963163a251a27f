/*
 * Runs SATImprime's print jobs the way a caller sets them up, and checks the result code, the
 * message and the bytes that reach the output. The constructor gives each test an empty temp
 * working folder, points CIDPRINTER_SAIDA at printid.txt inside it and sets the pt-BR culture;
 * Dispose puts the old folder back. Executar builds a printer object from a type name and a
 * function name, runs ExecutarFuncaoImpressora, copies the results and disposes the object.
 * Impresso reads printid.txt. Sample XMLs come from the Dados folder beside the test binaries.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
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
    /// CIDPrinter stand-in (PrintiD) and on a serial port that is a socat pty (PRIRIRO).
    /// </summary>
    public class SATImprimeTests : IDisposable
    {
        /// <summary>
        /// Key digits of the sample sale and cancel XMLs in Dados; the file names are AD or CFeCanc
        /// followed by the key.
        /// </summary>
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
            // Both the default and the current thread culture are set, so threads started later
            // also format with pt-BR.
            CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture = new CultureInfo("pt-BR");
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = m_sPastaAnterior;
            // Delete errors are swallowed so a failed cleanup never fails a test that has already
            // passed its checks.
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
            // Fails early when the type name is not recognised and StrToEnumTipoImpressora gives
            // TipoSemImpressora.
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
            // The results are copied before Dispose releases the printer object.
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
        public void CupomPeloConteudoXml_SemArquivo()
        {
            // The municipal registration comes with the dots and dash it is written with.
            var oRet = Executar("PrintiD", "DanfeSAT", 'V', "", File.ReadAllText(Path.Combine(sDados, "AD" + cstVenda + ".xml"))
                .Replace("<IE>111111111111</IE>", "<IE>111111111111</IE><IM>1.234.567-8</IM>"));

            // XmlFile is empty, so the XML text itself is printed; IM 1.234.567-8 keeps the digits
            // 12345678, padded to twelve as 000012345678 and grouped as 0000.012.345.678.
            Assert.True(oRet.bRet, oRet.sMensagem);
            Assert.Contains("RUA DAS FLORES, 100 - LOJA 1 - SAO PAULO/SP", Impresso());
            Assert.Contains("IM 0000.012.345.678", Impresso());
            Assert.Contains("CAFE 500G", Impresso());
        }

        [Fact]
        public void TextoLivreEGaveta_PRIRIRO_PelaPortaSerial()
        {
            string sArq = Path.Combine(m_sPasta, "serial.out");
            // socat makes a pty linked as COM7 in the test folder and appends everything it
            // receives to serial.out; port 7 below reaches it by that name.
            Process oSocat = Process.Start(new ProcessStartInfo("socat",
                "-u pty,raw,echo=0,link=COM7,ignoreeof OPEN:serial.out,creat,append") { UseShellExecute = false, WorkingDirectory = m_sPasta });
            try
            {
                // Waits up to 50 × 100 ms for the link to appear.
                for (int i = 0; i < 50 && !File.Exists(Path.Combine(m_sPasta, "COM7")); i++)
                    Thread.Sleep(100);

                // The tag line <gui></gui> goes out as the two bytes 1B 6D with no newline, while
                // plain lines end in \n.
                var oTexto = Executar("PRIRIRO", "TextoLivre", asTexto: new[] { "LINHA UM", "<gui></gui>", "AÇÃO" }, sPorta: "7");
                var oGaveta = Executar("PRIRIRO", "AcionarGaveta", sPorta: "7");

                Assert.True(oTexto.bRet, oTexto.sMensagem);
                Assert.True(oGaveta.bRet, oGaveta.sMensagem);
                Assert.Equal("1", oGaveta.sCodigo);
                // Both calls land in one file, in order; code page 28591 writes Ç and Ã as one
                // byte each, so AÇÃO is four bytes.
                byte[] abEsperado = Encoding.GetEncoding(28591).GetBytes("LINHA UM\n\x1B\x6D" + "AÇÃO\n" + new string('\n', 7) + "\x1B\x6D" + "\x1B\x76\x8C");
                // Bytes pass through the pty asynchronously, so this polls for up to 5 s until the
                // file reaches the expected length.
                for (int i = 0; i < 50 && (!File.Exists(sArq) || new FileInfo(sArq).Length < abEsperado.Length); i++)
                    Thread.Sleep(100);
                Assert.Equal(abEsperado, File.ReadAllBytes(sArq));
            }
            finally
            {
                // socat is killed even on failure, so the next test gets a free COM7.
                oSocat.Kill();
                oSocat.WaitForExit();
            }
        }

        [Fact]
        public void XmlIlegivel_VoltaCodigoDeErro()
        {
            File.WriteAllText(Path.Combine(m_sPasta, "ruim.xml"), "<CFe><infCFe>");

            // Truncated XML makes the reader fail, and the job returns 999999 with a message that
            // starts with the reader's name.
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

            // Only the cancel XML is present; the printer type reports failure with code 0.
            var oRet = Executar("PrintiD", "DanfeSAT", 'C', sCanc);

            Assert.False(oRet.bRet);
            Assert.Equal("0", oRet.sCodigo);
            Assert.Equal("Erro Retornado Pela Impressora", oRet.sMensagem);
        }

        #endregion
    }
}
