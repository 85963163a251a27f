/*
 * Runs the ViPP and WSSefaz interfaces and an unknown interface name through Ambiente.Executar,
 * then checks the 09 and 30 lines and the 74 line that carries the service's return.
 */
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography.Xml;
using System.Xml;
using Xunit;

namespace DraraRen.Tests
{
    /// <summary>
    /// The ViPP and WSSefaz interfaces and the choice of interface, through clsDraraRen.fncMain.
    /// </summary>
    public class InterfacesTests
    {
        const string cstViPP00 = "00|PostarObjeto|usuario1|tok123|1|9912345678|12345678|0067599079\n";
        /// <summary>
        /// The CEP keeps its hyphen, but the shipping client keeps only its digits (01001000), and
        /// SP passes its two-letter UF check.
        /// </summary>
        const string cstViPP02 = "02|12345678909|FULANO DE TAL||RUA DAS FLORES|120|SALA 2|CENTRO|SAO PAULO|SP|01001-000|1133334444|11999998888|f@x.com.br\n";

        [Fact]
        public void ViPP_RegistraObjetoParaODestinatarioDaLinha02()
        {
            var asRsp = Ambiente.Executar("ViPP", cstViPP00 + cstViPP02 + "21|http://localhost:8080/vipp|Postagem|PostarObjeto\n");

            Assert.Equal("09|1", asRsp[0]);
            Assert.Contains("FULANO DE TAL", asRsp[1]);
            // The posting list stays in the one working folder for the whole run, so the sequence
            // number and the code change from run to run. The code is read from the 74 line and
            // then looked for in the list.
            string sObjeto = asRsp.Single(s => s.StartsWith("74|")).Substring(3);
            Assert.Matches("^PM[0-9]{9}BR$", sObjeto);
            Assert.Contains(File.ReadAllLines(Path.Combine(Ambiente.Pasta, "ViPP_Postagens.txt")), s => s.StartsWith(sObjeto + "|") && s.EndsWith("|SAO PAULO|SP|01001000"));
        }

        [Fact]
        public void ViPP_SemDestinatarioOuSemFuncaoDevolveOErro()
        {
            Assert.Equal("09|5", Ambiente.Executar("ViPP", cstViPP00)[0]);
            Assert.Equal("09|777777", Ambiente.Executar("ViPP", cstViPP02)[0]);
            Assert.Equal("09|999999", Ambiente.Executar("ViPP", "00|PostarObjeto|usuario1\n")[0]);
        }

        [Fact]
        public void WSSefaz_AssinaOXmlComOCertificado()
        {
            string sXml = Path.Combine(Ambiente.Pasta, "nfe.xml");
            File.WriteAllText(sXml, "<NFe xmlns=\"http://www.portalfiscal.inf.br/nfe\"><infNFe Id=\"NFe3524\" versao=\"4.00\"><ide><cUF>35</cUF></ide></infNFe></NFe>");

            var asRsp = Ambiente.Executar("WSSefaz", "00|NFeAutorizacao|SP||1234|NFe|infNFe|N\n21|https://localhost/ws|NFeAutorizacao4|nfeAutorizacaoLote\n22|" + sXml + "|" + Ambiente.Dados("teste.pfx") + "\n");

            Assert.Equal(new[] { "09|1", "30|[001] NFeAutorizacao: XML assinado" }, asRsp.Take(2));
            // Whitespace is kept so that the digest of the loaded document matches the signed one.
            var oDoc = new XmlDocument { PreserveWhitespace = true };
            oDoc.LoadXml(asRsp.Single(s => s.StartsWith("74|")).Substring(3));
            var oSig = new SignedXml(oDoc);
            oSig.LoadXml((XmlElement)oDoc.GetElementsByTagName("Signature")[0]);
            // With no key given, CheckSignature uses the certificate the signer put in KeyInfo.
            Assert.True(oSig.CheckSignature());
            Assert.Equal("#NFe3524", ((Reference)oSig.SignedInfo.References[0]).Uri);
        }

        [Fact]
        public void WSSefaz_XmlIlegivelDevolveOCodigo()
        {
            string sXml = Path.Combine(Ambiente.Pasta, "nfe2.xml");
            File.WriteAllText(sXml, "<NFe><infNFe Id=\"NFe1\"/></NFe>");

            Assert.Equal("09|215", Ambiente.Executar("WSSefaz", "00|NFeAutorizacao\n22|" + sXml + ".nao|\n")[0]);
        }

        [Fact]
        public void InterfaceDesconhecidaDevolve777777()
        {
            var asRsp = Ambiente.Executar("Outra", "00|X\n");

            // The whole response is these two lines, with the name in upper case.
            Assert.Equal(new[] { "09|777777", "30|Integracao Nao Disponivel: OUTRA" }, asRsp);
        }
    }
}
