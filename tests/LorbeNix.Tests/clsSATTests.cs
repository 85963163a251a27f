/*
 * Drives clsSAT end to end against the dllsat.dll built under stubs/out, and checks its reply
 * parser and its refusals directly. Each test gets a new temp folder holding SAT/DADOS and a copy
 * of the library. The constructor makes it the working folder and Dispose removes it, so the
 * relative paths .\SAT\... and .\dllsat.dll that NovoSAT sets resolve inside it. NovoSAT fills the
 * settings and Itens the sale, then Metodos picks the call and Executar runs it. Results are read
 * from oRET, the request text, the XML files and the .dat lines. Tratar skips the library and
 * feeds a reply string straight to the private TratarRetorno by reflection.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using LorbeNix;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LorbeNix.Tests
{
    /// <summary>
    /// clsSAT driven as 002's clsSATSHP drives it, against the device stand-in (stubs/sat) copied into a
    /// fresh working folder per test. Run with env.sh (kernel32 stand-in preloaded, MONO_IOMAP=all).
    /// </summary>
    public class clsSATTests : IDisposable
    {
        /// <summary>
        /// The working folder before the test, put back by Dispose; it is process-wide, which is
        /// why parallel runs are turned off.
        /// </summary>
        private readonly string m_sPastaAnterior = Environment.CurrentDirectory;
        /// <summary>
        /// A new folder per instance; xUnit builds one instance per test, so no test sees another's
        /// .dat or XML files.
        /// </summary>
        private readonly string m_sPasta = Path.Combine(Path.GetTempPath(), "lorbenix_" + Guid.NewGuid().ToString("N"));

        public clsSATTests()
        {
            string sRaiz = AppDomain.CurrentDomain.BaseDirectory;
            // Climbs parent folders from the output folder until one holds stubs/out/dllsat.dll,
            // so the built library is found wherever the output folder sits in the tree.
            while (!File.Exists(Path.Combine(sRaiz, "stubs", "out", "dllsat.dll")))
                sRaiz = Path.GetDirectoryName(sRaiz.TrimEnd('/', '\\'));
            // Only SAT/DADOS is made here; the last test deletes SAT to make the reply trace fail.
            Directory.CreateDirectory(Path.Combine(m_sPasta, "SAT", "DADOS"));
            File.Copy(Path.Combine(sRaiz, "stubs", "out", "dllsat.dll"), Path.Combine(m_sPasta, "dllsat.dll"));
            Environment.CurrentDirectory = m_sPasta;
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = m_sPastaAnterior;
            // The recursive delete removes the library copy and every file the test wrote.
            Directory.Delete(m_sPasta, true);
        }

        /// <summary>Settings as clsSATSHP.IniciarVariaveis leaves them (the model goes through the INI as text).</summary>
        private static clsSAT NovoSAT(string sModelo = "SH", string sVersao = "0.07")
        {
            var oSAT = new clsSAT();
            oSAT.IniciarClasse();
            oSAT.PathDados = ".\\SAT\\DADOS\\";
            oSAT.PathXML = ".\\SAT\\XML\\";
            // The .dat file is named after today's date, e.g. 20261215.dat; LinhasDados reads the
            // same name back.
            oSAT.FileDados = DateTime.Now.ToString("yyyyMMdd") + ".dat";
            oSAT.DLLName = ".\\dllsat.dll";
            // The model and indRatISSQN go through the string converters, so an unknown name falls
            // to its default, as the third test checks.
            oSAT.ModeloDll = oSAT.StrToEnumModeloDll(sModelo);
            oSAT.UTF8 = true;
            oSAT.TipoCertificado = 1;
            oSAT.assinaturaCNPJs = "SGR-SAT SISTEMA DE GESTAO E RETAGUARDA DO SAT";
            oSAT.codigoDeAtivacao = "123456789";
            oSAT.versaoDadosEnt = sVersao;
            oSAT.oSH.CNPJ = "16716114000172";
            oSAT.oDet.Maquina = "001";
            oSAT.oDet.NrVda = "55";
            oSAT.oEMIT.CNPJ = "08723218000186";
            oSAT.oEMIT.IE = "149626224113";
            oSAT.oEMIT.indRatISSQN = oSAT.StrToEnumindRatISSQN("N");
            oSAT.oDEST.CNPJ = "12345678909";
            return oSAT;
        }

        /// <summary>Two items and one payment, as the request lines 10 and 14 fill them (no line 12 or 15).</summary>
        private static void Itens(clsSAT oSAT)
        {
            // Totals: 2 × 3.50 = 7.00 and 1.5 × 4.99 = 7.485, together 14.485, which the first
            // test expects as 14.49; the accented name checks that the text reaches the AD XML
            // intact.
            oSAT.oDetPrd = new[] { Item("1", "P\u00e3o de A\u00e7\u00facar", "2.0000", "3.50", "00"), Item("2", "Leite", "1.5000", "4.99", "40") };
            oSAT.oDetPgt = new[] { new clsDet.clsPagamento { cMP = "01", vMP = "20.00" } };
        }

        private static clsDet.clsDetPrd Item(string sCod, string sNome, string sQtd, string sPreco, string sCST)
        {
            return new clsDet.clsDetPrd { cProd = sCod, xProd = sNome, NCM = "19052090", CFOP = "5102", uCom = "UN", qCom = sQtd, vUnCom = sPreco, vBC = sPreco,
                                          indRegra = "A", ICMSOrig = "0", ICMSCST = sCST, pICMS = "18.00", PISCST = "01", pPIS = "0.0165", COFINSCST = "04" };
        }

        private static string[] LinhasDados(clsSAT oSAT)
        {
            // The path is relative to the working folder set in the constructor; the sale and the
            // cancel each add a line, so Last() is the newest record.
            return File.ReadAllLines(Path.Combine("SAT", "DADOS", oSAT.FileDados));
        }

        /// <summary>The stdcall model and layout 0.08; the program's own tests run the sale on SH and 0.07.</summary>
        [Fact]
        public void Venda_e_cancelamento_chegam_ao_SAT_e_ficam_em_XML_e_dat()
        {
            const string sVersao = "0.08";
            var oSAT = NovoSAT("Outro", sVersao);
            Itens(oSAT);
            oSAT.Metodos = oSAT.StrToEnumMetodos("EnviarDadosVenda");

            // The assertion message carries the code and text from oRET, so a failed call shows
            // why.
            Assert.True(oSAT.Executar(), oSAT.oRET.Codigo + " " + oSAT.oRET.mensagem);
            Assert.Equal("06000", oSAT.oRET.EEEEE);
            Assert.Contains("versaoDadosEnt=\"" + sVersao + "\"", oSAT.dadosVenda);
            Assert.Contains("<det nItem=\"2\">", oSAT.dadosVenda);
            Assert.Equal("14.49", oSAT.oRET.valorTotalCFe);
            Assert.Equal("12345678909", oSAT.oRET.CPFCNPJValue);
            // The key is CFe plus 44 digits; Substring(3) below drops the prefix to name the XML
            // file.
            Assert.Matches("^CFe[0-9]{44}$", oSAT.oRET.chaveConsulta);
            // The QR code text is key, timestamp, total and buyer document joined by |, followed
            // by the signature.
            Assert.Equal(oSAT.oRET.chaveConsulta + "|" + oSAT.oRET.timeStamp + "|14.49|12345678909|" + oSAT.oRET.assinaturaQRCODE, oSAT.oRET.QRCodeStr);
            Assert.Equal("2", oSAT.oRET.tpAmb);
            string sChave = oSAT.oRET.chaveConsulta, sNCFe = oSAT.oRET.ncfe;
            string sAD = Path.Combine("SAT", "XML", "AD" + sChave.Substring(3) + ".xml");
            Assert.Contains("<xProd>P\u00e3o de A\u00e7\u00facar</xProd>", File.ReadAllText(sAD));
            // The .dat record starts with V, the sale number 55 from oDet.NrVda, the session, the
            // CFe number and the key.
            Assert.StartsWith("V|55|" + oSAT.numeroSessao + "|" + sNCFe + "|" + sChave + "|", LinhasDados(oSAT).Last());

            // The caller hands the key of request line 20 back for the cancel.
            oSAT.chave = sChave;
            oSAT.Metodos = oSAT.StrToEnumMetodos("CancelarUltimaVenda");

            Assert.True(oSAT.Executar(), oSAT.oRET.Codigo + " " + oSAT.oRET.mensagem);
            Assert.Equal("07000", oSAT.oRET.EEEEE);
            Assert.Contains("chCanc=\"" + sChave + "\"", oSAT.dadosCancelamento);
            // The cancel gets its own key; the sale's key appears only in chCanc.
            Assert.NotEqual(sChave, oSAT.oRET.chaveConsulta);
            // The cancel number is the sale's plus one in six digits, e.g. 000010 gives 000011.
            Assert.Equal((int.Parse(sNCFe) + 1).ToString("000000"), oSAT.oRET.ncfeCancelamento);
            Assert.Contains("chCanc=\"" + sChave + "\"", File.ReadAllText(Path.Combine("SAT", "XML", "ADC" + oSAT.oRET.chaveConsulta.Substring(3) + ".xml")));
            Assert.StartsWith("C|55|", LinhasDados(oSAT).Last());
            Assert.EndsWith("|" + oSAT.oRET.ncfeCancelamento + "|", LinhasDados(oSAT).Last());
        }

        /// <summary>Runs the private reply parser on a reply text, as Executar does after the call.</summary>
        private static clsSAT Tratar(clsSAT.eMetodos eMetodo, string sResposta)
        {
            // The same settings as a sale, with Maquina blanked and UTF8 off.
            var oSAT = NovoSAT();
            oSAT.oDet.Maquina = string.Empty;
            oSAT.UTF8 = false;
            oSAT.Metodos = eMetodo;
            // TratarRetorno takes a pointer, as it gets from the library, so the reply goes to
            // unmanaged memory as ANSI text; finally frees it even when Invoke throws.
            IntPtr pRet = Marshal.StringToHGlobalAnsi(sResposta);
            try
            {
                // The method is private, so it is found by name; if it is renamed, GetMethod gives
                // null and this line throws a NullReferenceException.
                typeof(clsSAT).GetMethod("TratarRetorno", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(oSAT, new object[] { eMetodo, pRet });
            }
            finally
            {
                Marshal.FreeHGlobal(pRet);
            }
            return oSAT;
        }

        [Fact]
        public void TratarRetorno_le_cada_forma_de_resposta()
        {
            // Two fields only: the parser reports its own code 777777 and joins session and code
            // as the message.
            var oSAT = Tratar(clsSAT.eMetodos.ConsultarSAT, "12|08000");
            Assert.Equal("777777", oSAT.oRET.Codigo);
            Assert.Equal("12 - 08000", oSAT.oRET.mensagem);

            // Six fields: the third is read as CCCC, the fourth as the message and the last as
            // mensagemSEFAZ; no key comes back with an error code.
            oSAT = Tratar(clsSAT.eMetodos.EnviarDadosVenda, "12|06010|1999|Erro de validacao|cod|sefaz");
            Assert.Equal("1999", oSAT.oRET.CCCC);
            Assert.Equal("Erro de validacao", oSAT.oRET.mensagem);
            Assert.Equal("sefaz", oSAT.oRET.mensagemSEFAZ);
            Assert.Empty(oSAT.oRET.chaveConsulta);

            // Five fields: no CCCC, and the third field is the message.
            oSAT = Tratar(clsSAT.eMetodos.EnviarDadosVenda, "12|06001|Codigo de ativacao invalido||");
            Assert.Empty(oSAT.oRET.CCCC);
            Assert.Equal("Codigo de ativacao invalido", oSAT.oRET.mensagem);

            oSAT = Tratar(clsSAT.eMetodos.ConsultarSAT, "12|08000|SAT em operacao|cod|sefaz");
            Assert.Empty(oSAT.oRET.CCCC);
            Assert.Equal("SAT em operacao", oSAT.oRET.mensagem);
            Assert.Equal("cod", oSAT.oRET.cod);

            // Layout 0.03 of the status: 22 fields, dates at 12, 17 and 18, certificate dates at 19 and 20.
            oSAT = Tratar(clsSAT.eMetodos.ConsultarStatusOperacional,
                          "12|10000|ok||" + "|900000001|DHCP|ip|mac|mask|gw|d1|d2|CONECTADO|ALTO|1 GB|1 KB|20261215103000|01|00.03|u|p|20261215090000|20261215091500|20250101|20300101|3");
            // Each field is written as a label, =, and the value, closed by |.
            Assert.Contains("|MASK=mask|", oSAT.oRET.retornoAC);
            // Timestamps are reformatted, e.g. 20261215090000 becomes 15/12/2026 09:00:00 and
            // 20300101 becomes 01/01/2030; the closing 3 is shown as Bloqueio AUTONOMO.
            Assert.Contains("|Data/Hora Ultima CFe=15/12/2026 09:00:00|", oSAT.oRET.retornoAC);
            Assert.EndsWith("|Validade do Certificado=01/01/2030|Estado de Operacao do SAT=Bloqueio AUTONOMO|", oSAT.oRET.retornoAC);
        }

        [Fact]
        public void Nomes_desconhecidos_caem_no_padrao_e_Executar_recusa()
        {
            var oSAT = NovoSAT();
            // Unknown text falls to a default: x gives N, and an empty certificate type gives 1.
            Assert.Equal(clsSAT.eindRatISSQN.N, oSAT.StrToEnumindRatISSQN("x"));
            Assert.Equal(1, oSAT.StrEnumTipoCertificadosToInt(""));

            oSAT.Metodos = oSAT.StrToEnumMetodos("VDA");
            // VDA is no method name, so Executar stops before any call and fills oRET.
            Assert.False(oSAT.Executar());
            Assert.Equal("777777", oSAT.oRET.Codigo);
            Assert.Equal("Metodo Nao Definido", oSAT.oRET.mensagem);

            // An unrecognised model name also stops Executar, with its own message.
            oSAT.ModeloDll = oSAT.StrToEnumModeloDll("Elgin");
            oSAT.Metodos = clsSAT.eMetodos.ConsultarSAT;
            Assert.False(oSAT.Executar());
            Assert.Equal("Modelo DLL Nao Definido", oSAT.oRET.mensagem);

            oSAT.ModeloDll = clsSAT.eModeloDll.modcdecl;
            // A path with no file: the load fails and the message quotes the path in brackets.
            oSAT.DLLName = "c:\\sat\\sat.dll";
            Assert.False(oSAT.Executar());
            Assert.Equal("Erro ao Carregar DLL. Verifique [c:\\sat\\sat.dll]", oSAT.oRET.mensagem);
        }

        [Fact]
        public void Falhas_ao_montar_ou_tratar_nao_dao_sucesso()
        {
            // A layout the class does not know: nothing is sent, on the stdcall model too.
            var oSAT = NovoSAT("Outro", "0.09");
            Itens(oSAT);
            oSAT.Metodos = clsSAT.eMetodos.EnviarDadosVenda;
            // The layout check refuses 0.09 with 999999 and quotes the version in the message.
            Assert.False(oSAT.Executar());
            Assert.Equal("999999", oSAT.oRET.Codigo);
            Assert.Equal("LayOut XML-SAT Nao definido: [0.09]", oSAT.oRET.mensagem);

            // Without the .\SAT folder the reply trace cannot be written.
            Directory.Delete("SAT", true);
            // A fresh instance with the default model SH and layout 0.07; ConsultarSAT needs no
            // items.
            oSAT = NovoSAT();
            oSAT.Metodos = clsSAT.eMetodos.ConsultarSAT;
            Assert.False(oSAT.Executar());
            Assert.Equal("999999", oSAT.oRET.Codigo);
        }
    }
}
