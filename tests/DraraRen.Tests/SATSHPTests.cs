/*
 * Runs SATSHP requests through clsDraraRen.fncMain and, in the last test, through frmMain's tray
 * polling. It checks the .RSP lines, the XML and .dat files written under SAT in the shared
 * working folder, and the text a printer writes. PrintiD's output is read from CIDPrinter.txt, and
 * a serial printer's output is read from a pseudo-terminal that socat exposes as COM3. Several
 * tests depend on earlier calls: a sale before its cancellation, a status query before the log
 * that names its session.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace DraraRen.Tests
{
    /// <summary>
    /// The SATSHP interface through clsDraraRen.fncMain (and frmMain's tray polling): sale and cancel
    /// with their receipts, the device methods, the local functions and the errors the code checks.
    /// </summary>
    public class SATSHPTests
    {
        const string cst01 = "01|11111111000191||LOJA TESTE LTDA|RUA DAS FLORES, 120 - SALA 2||CENTRO||SAO PAULO|SP|01001000|111111111111|LOJA TESTE|35||N|\n";
        const string cstPrintiD = "17|USB|115200;|sat;PrintiD;USB;1;;-1|C|\n";
        /// <summary>
        /// Two items: 1 × 10.00, and 2 × 5.50 less 0.50. Together they give the 20.50 total seen in
        /// the tests that use only these lines.
        /// </summary>
        const string cstItens = "10||T1800|1.0000|10.00||0|000090|22021000|5102|UN|REFRIGERANTE||0|00||01|1.65|01|7.60|A||1.50|10.00|\n"
                              + "10||FF|2.0000|5.50||0.50|000091|19059090|5405|UN|BISCOITO||0|60||01|1.65|01|7.60|A||0.80|5.50|\n";
        static readonly string sImpressora = Path.Combine(Ambiente.Pasta, "CIDPrinter.txt");

        static string Cab(string sFuncao, string sNrVda = "0") => "00|" + sFuncao + "|||CUPOM|" + sNrVda + "|16716114000172|001|\n";

        /// <summary>Runs a SATSHP request and gives back the response and what the PrintiD stand-in printed.</summary>
        static string[] Executar(string sRequisicao, out string sImpresso)
        {
            // Deleting the file first means only this request's printing is read. File.Delete does
            // not throw when the file is absent.
            File.Delete(sImpressora);
            var asRsp = Ambiente.Executar("SATSHP", sRequisicao);
            sImpresso = File.Exists(sImpressora) ? File.ReadAllText(sImpressora) : string.Empty;
            return asRsp;
        }

        /// <summary>
        /// Single fails the test when a code is missing or repeated. Substring(3) drops the
        /// two-digit code and its bar.
        /// </summary>
        static string Campo(string[] asRsp, string sCodigo) => asRsp.Single(s => s.StartsWith(sCodigo + "|")).Substring(3);

        /// <summary>
        /// The key starts with "CFe", which the file name does not carry. The prefix picks the
        /// file: AD for a sale, ADC for a cancellation.
        /// </summary>
        static string Xml(string sPrefixo, string sChave) => File.ReadAllText(Path.Combine(Ambiente.Pasta, "SAT", "XML", sPrefixo + sChave.Substring(3) + ".xml"), Encoding.UTF8);

        /// <summary>
        /// Movement file named after today's date.
        /// </summary>
        static string[] Dat() => File.ReadAllLines(Path.Combine(Ambiente.Pasta, "SAT", "DADOS", DateTime.Now.ToString("yyyyMMdd") + ".dat"));

        /// <summary>A sale of two items paid in cash, printed nowhere; gives back its key.</summary>
        static string Vender(string sNrVda)
        {
            var asRsp = Ambiente.Executar("SATSHP", Cab("EnviarDadosVenda", sNrVda) + cst01 + cstItens + "14|Dinheiro|30.00|\n");
            Assert.Equal("09|1", asRsp[0]);
            return Campo(asRsp, "73");
        }

        [Fact]
        public void Venda_GravaXmlEDatEImprimeOExtrato()
        {
            string sImpresso;
            var asRsp = Executar(Cab("EnviarDadosVenda", "000501") + cst01 + "02|12345678909|FULANO|\n" + cstItens
                + "10||II|1.0000|3.00||0|000092|04012010|5102|UN|LEITE||0|40|\n12|D|1.00|\n14|Dinheiro|20.00|\n14|Cartão de Crédito|5.00|001|\n15|2.60|\n16|Obrigado|\n" + cstPrintiD, out sImpresso);

            Assert.Equal("09|1", asRsp[0]);
            Assert.StartsWith("30|[06000]", asRsp[1]);
            Assert.Equal(new[] { "12345678909", "001", "59", "1" }, new[] { "71", "75", "79", "80" }.Select(s => Campo(asRsp, s)));
            Assert.NotEqual("0", Campo(asRsp, "92"));
            string sChave = Campo(asRsp, "73");
            Assert.Matches("^CFe[0-9]{44}$", sChave);
            string sXml = Xml("AD", sChave);
            Assert.Contains("<nCFe>" + Campo(asRsp, "72") + "</nCFe>", sXml);
            Assert.Contains("<vCFe>22.50</vCFe><DescAcrEntr><vDescSubtot>1.00</vDescSubtot></DescAcrEntr><vCFeLei12741>2.60</vCFeLei12741>", sXml);
            Assert.Contains("<MP><cMP>03</cMP><vMP>5.00</vMP>", sXml);
            // The .dat line starts with V and the sale number from the header.
            Assert.Contains(Dat(), s => s.StartsWith("V|000501|") && s.Contains("|" + sChave + "|"));
            // The line shows the item's 0.80 field in parentheses and 2 × 5,50 = 11,00.
            Assert.Matches(@"002 000091 BISCOITO 2 UN X 5,50\(0.80\) +11,00", sImpresso);
            Assert.Contains("Cartão de Crédito", sImpresso);
            Assert.Matches(@"TOTAL R\$ +22,50", sImpresso);
            Assert.Matches(@"Troco R\$ +2,50", sImpresso);
            // The 44 digits are printed as 11 groups of 4, separated by two spaces.
            Assert.Contains(string.Join("  ", Enumerable.Range(0, 11).Select(i => sChave.Substring(3 + 4 * i, 4))), sImpresso);
            Assert.Contains("[CODE128 altura 50 largura 2 texto Acima] " + sChave.Substring(3), sImpresso);
            Assert.Matches(@"\] " + sChave + @"\|\d{14}\|22\.50\|12345678909\|\S+", sImpresso);
            Assert.Matches(@"corte total -+\r?\n==== CIDPrintiD Finalizar ====\r?\n?$", sImpresso);
        }

        [Fact]
        public void VendaSemLinhas12e15_NaoImprimeEmOutraImpressora()
        {
            string sImpresso;
            // Payment code 01 in place of a name, and a printer other than PrintiD, so
            // CIDPrinter.txt stays empty.
            var asRsp = Executar(Cab("EnviarDadosVenda", "000502") + cst01 + cstItens + "14|01|30.00|\n17|USB|115200;|sat;DarumaDR700;USB;1;;-1|C|\n", out sImpresso);

            Assert.Equal("09|1", asRsp[0]);
            Assert.DoesNotContain(asRsp, s => s.StartsWith("71|") || s.StartsWith("80|"));
            Assert.Contains("<vCFe>20.50</vCFe></total>", Xml("AD", Campo(asRsp, "73")));
            Assert.Equal(string.Empty, sImpresso);
        }

        [Fact]
        public void Cancelamento_GravaXmlEDatEImprimeNaImpressoraSerial()
        {
            string sVenda = Vender("000503");
            string sSaida = Path.Combine(Ambiente.Pasta, "impressora.out");
            File.Delete(sSaida);
            // socat creates a raw pseudo-terminal linked at ./COM3 and copies what it receives
            // into impressora.out.
            var oSocat = Process.Start(new ProcessStartInfo("socat", "-u pty,raw,echo=0,link=./COM3,ignoreeof OPEN:impressora.out,creat")
                { UseShellExecute = false, WorkingDirectory = Ambiente.Pasta });
            string[] asRsp;
            try
            {
                // Waits up to 50 × 100 ms for the link before the request opens the port.
                for (int i = 0; i < 50 && !File.Exists(Path.Combine(Ambiente.Pasta, "COM3")); i++)
                    Thread.Sleep(100);
                asRsp = Ambiente.Executar("SATSHP", Cab("CancelarUltimaVenda") + cst01 + "20|||||" + sVenda + "||12345678909|\n17|1|9600;|sat;PRIRIRO;3;1;;|C|\n");
                // Gives socat time to write the last bytes before it is killed.
                Thread.Sleep(300);
            }
            finally { oSocat.Kill(); }

            Assert.Equal("09|1", asRsp[0]);
            Assert.StartsWith("30|[07000]", asRsp[1]);
            Assert.Equal("1", Campo(asRsp, "80"));
            Assert.Matches("^[0-9]{6}$", Campo(asRsp, "76"));
            string sCanc = Campo(asRsp, "73");
            Assert.Contains("chCanc=\"" + sVenda + "\"", Xml("ADC", sCanc));
            // The cancellation's .dat line starts with C and the header's sale number, 0.
            Assert.Contains(Dat(), s => s.StartsWith("C|0|") && s.Contains("|" + sCanc + "|"));
            // The serial output is read as code page 1252 so that the accented heading matches.
            string sImpresso = File.ReadAllText(sSaida, Encoding.GetEncoding(1252));
            Assert.Contains("DADOS DO CUPOM FISCAL ELETRÔNICO CANCELADO", sImpresso);
            // Checks that this two-byte escape sequence reaches the serial printer.
            Assert.Contains("\x1b\x77", sImpresso);
        }

        [Theory]
        [InlineData("ConsultarSAT", "08000")]
        [InlineData("AtivarSAT", "04000")]
        [InlineData("TesteFimAFim", "09000")]
        public void MetodoDoSAT_DevolveARespostaDoEquipamento(string sMetodo, string sEEEEE)
        {
            // Each device method answers with its own code in the 30 line.
            var asRsp = Ambiente.Executar("SATSHP", Cab(sMetodo) + cst01 + cstItens + "14|01|30.00|\n");

            Assert.Equal("09|1", asRsp[0]);
            Assert.StartsWith("30|[" + sEEEEE + "] ", asRsp[1]);
            Assert.Contains("79|59", asRsp);
        }

        [Fact]
        public void StatusOperacionalELogs_VoltamEmLinhas32()
        {
            var asStatus = Ambiente.Executar("SATSHP", Cab("ConsultarStatusOperacional"));
            var asLogs = Ambiente.Executar("SATSHP", Cab("ExtrairLogs"));

            Assert.Equal(new[] { "09|1", "30|[10000] Resposta com sucesso" }, asStatus.Take(2));
            // The status comes back as 23 lines with code 32.
            Assert.Equal(23, asStatus.Count(s => s.StartsWith("32|")));
            Assert.Contains("32|Numero de Serie=900000001", asStatus);
            Assert.StartsWith("30|[15000]", asLogs[1]);
            // The log must hold the session number that the status call returned in its 92 line,
            // so the status call has to run first.
            Assert.Contains(asLogs, s => s.StartsWith("32|") && s.EndsWith("SAT-10000: ConsultarStatusOperacional sessao " + Campo(asStatus, "92")));
        }

        [Fact]
        public void TextoLivre_ImprimeAsLinhas82OuASecaoDoPdvIni()
        {
            string sLinhas, sSecao;
            // The first character after "82|" (a space or "-") is not printed. The line with no
            // code is not echoed in the response.
            var asRsp = Executar(Cab("ITX") + "82| LINHA UM\n*********\n82| <gui></gui>\n82|-LINHA DOIS\n" + cstPrintiD, out sLinhas);
            // Without 82 lines, the text comes from the settings copied into the working folder.
            Executar(Cab("ITX") + cstPrintiD, out sSecao);

            Assert.Equal(new[] { "09|1", "30|" }, asRsp.Take(2));
            Assert.Equal("1", Campo(asRsp, "80"));
            Assert.DoesNotContain("*********", asRsp);
            // A full cut separates the two text lines.
            Assert.Matches(@"\|LINHA UM\r?\n-+ corte total -+\r?\n +\|LINHA DOIS\r?\n-+ corte total", sLinhas);
            Assert.Contains("LIVRE DO PDV", sSecao);
            Assert.Contains("PELA PREFERENCIA", sSecao);
        }

        [Fact]
        public void Gaveta_AbreEDevolveOEstadoNa90()
        {
            string sImpresso;
            // The drawer state is kept in a file beside CIDPrinter.txt. Deleting it makes GVS
            // start from 0.
            File.Delete(Path.ChangeExtension(sImpressora, ".gaveta"));

            Assert.Equal("0", Campo(Executar(Cab("GVS") + cstPrintiD, out sImpresso), "90"));
            // The printer string gains a drawer setting, and the print shows the pulse it sends.
            Assert.Equal("09|1", Executar(Cab("GVA") + cstPrintiD.Replace(";1;;", ";1;1-C2;"), out sImpresso)[0]);
            Assert.Contains("[gaveta: pulso Pino5 200/250 ms]", sImpresso);
            Assert.Equal("1", Campo(Executar(Cab("GVS") + cstPrintiD, out sImpresso), "90"));
        }

        [Fact]
        public void Informacoes_DaVendaPeloNumeroOuDaUltimaVenda()
        {
            string sPrimeira = Vender("000504"), sUltima = Vender("000505");

            // An unknown sale number gives the last sale kept in ssintgl.ini.
            Assert.Equal(sUltima, Campo(Ambiente.Executar("SATSHP", Cab("INF", "999999")), "73"));
            // A known sale number gives that sale rather than the last one.
            var asRsp = Ambiente.Executar("SATSHP", Cab("INF", "000504"));
            Assert.Equal("09|1", asRsp[0]);
            Assert.Equal(sPrimeira, Campo(asRsp, "73"));
        }

        [Fact]
        public void ImprimirXml_ImprimeOArquivoDaLinha21()
        {
            string sImpresso, sChave = Vender("000508");
            string sXml = Path.Combine(Ambiente.Pasta, "SAT", "XML", "AD" + sChave.Substring(3) + ".xml");

            var asRsp = Executar(Cab("IXML") + "21|qr|" + sXml + "|\n" + cstPrintiD, out sImpresso);

            Assert.Equal("09|1", asRsp[0]);
            Assert.Equal("1", Campo(asRsp, "80"));
            Assert.Contains(sChave.Substring(3), sImpresso);
            Assert.Matches(@"TOTAL R\$ +20,50", sImpresso);
        }

        [Fact]
        public void Reimpressao_DaVendaEDoCancelamentoPelaChave()
        {
            string sVenda, sCanc, sImpresso;
            sVenda = Vender("000509");
            // Cancels the sale just made and keeps the cancellation's key from its 73 line.
            sCanc = Campo(Ambiente.Executar("SATSHP", Cab("CancelarUltimaVenda") + cst01 + "20|||||" + sVenda + "|\n"), "73");

            var asRsp = Executar(Cab("ReimprimirComprovante") + "20|||||" + sVenda + "|\n" + cstPrintiD, out sImpresso);
            Assert.Equal("1", Campo(asRsp, "80"));
            Assert.Contains(sVenda.Substring(3), sImpresso);
            // Reprinting the sale's key does not show the cancellation.
            Assert.DoesNotContain("CANCELAMENTO", sImpresso);

            asRsp = Executar(Cab("ReimprimirComprovante") + "20|||||" + sCanc + "|\n" + cstPrintiD, out sImpresso);
            Assert.Equal(sCanc, Campo(asRsp, "73"));
            Assert.Contains("CANCELAMENTO", sImpresso);
            Assert.Contains("TOTAL R$ 20,50", sImpresso);
            // The sold CF-e's QR Code signature only stands in its AD file.
            string sAssinatura = Regex.Match(Xml("AD", sVenda), "<assinaturaQRCODE>(.+)</assinaturaQRCODE>").Groups[1].Value;
            Assert.Matches(@"\] " + sVenda + @"\|\d{14}\|20\.50\|\|" + Regex.Escape(sAssinatura), sImpresso);
            Assert.Contains("[CODE128 altura 50 largura 2 texto Acima] " + sCanc.Substring(3), sImpresso);
            Assert.Matches(@"\] " + sCanc + @"\|\d{14}\|20\.50\|\|\S+", sImpresso);
        }

        [Fact]
        public void Erros_FuncaoDesconhecidaECodigoDoEquipamento()
        {
            Assert.Equal(new[] { "09|888888", "30|Funcao Desconhecida: XYZ" }, Ambiente.Executar("SATSHP", Cab("XYZ")).Take(2));

            // Paying 5.00 against 20.50 is refused with the device's code, and no key comes back.
            var asRsp = Ambiente.Executar("SATSHP", Cab("EnviarDadosVenda") + cst01 + cstItens + "14|01|5.00|\n");
            Assert.Equal(new[] { "09|06010", "30|[06010] Erro de validacao do conteudo: pagamento menor que o total" }, asRsp.Take(2));
            Assert.DoesNotContain(asRsp, s => s.StartsWith("73|"));
            // AssociarAssinatura without the AC's signature in ssintgl.ini: the device refuses it.
            Assert.Equal("09|13002", Ambiente.Executar("SATSHP", Cab("AssociarAssinatura") + cst01)[0]);
        }

        [Fact]
        public void Bandeja_RespondeDuasRequisicoesSeguidasNaPastaDeResposta()
        {
            // A request path past the tray tooltip's 63 characters.
            string sReq = Path.Combine(Ambiente.Pasta, "Requisicoes do caixa 001"), sResp = Path.Combine(Ambiente.Pasta, "Resp");
            // Points the tray's request and answer folders into the working folder.
            File.WriteAllText(Path.Combine(Ambiente.Pasta, "SHP.INI"), "[SAT]\r\nEnvio=.\\Requisicoes do caixa 001\\\r\nResposta=.\\Resp\\\r\n");
            Directory.CreateDirectory(sReq);
            bool bSegunda = false;
            // frmMain polls only while messages are pumped, hence DoEvents in the loop below.
            using (var oForm = new frmMain(new string[0]))
            {
                oForm.Show();
                File.WriteAllText(Path.Combine(sReq, "intpos.001"), Cab("ConsultarSAT").Replace("\n", "\r\n"));
                var oFim = DateTime.Now.AddSeconds(20);
                // Waits up to 20 s for the second answer.
                while (!File.Exists(Path.Combine(sResp, "intpos.002")) && DateTime.Now < oFim)
                {
                    Application.DoEvents();
                    Thread.Sleep(20);
                    // The second request is written only after the first answer exists, so the two
                    // are handled one after the other.
                    if (!bSegunda && (bSegunda = File.Exists(Path.Combine(sResp, "intpos.001"))))
                        File.WriteAllText(Path.Combine(sReq, "intpos.002"), Cab("GVS") + cstPrintiD);
                }
            }

            Assert.StartsWith("30|[08000]", File.ReadAllLines(Path.Combine(sResp, "intpos.001"))[1]);
            Assert.Contains("80|1", File.ReadAllLines(Path.Combine(sResp, "intpos.002")));
            // Each request file is removed once it has been answered.
            Assert.Empty(Directory.GetFiles(sReq));
        }
    }
}
