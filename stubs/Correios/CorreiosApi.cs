// Stand-in for the Correios client library (CorreiosApi and its service reference), the postal
// service's postal-code (CEP) web-service client, which cannot be had here. It holds only what
// Auxiliar.VerificaCep calls: consultaCEP sends the SOAP 1.1 request consultaCEP(cep) by HTTP POST
// to the address set by the environment variable CORREIOS_URL, else the appSettings key
// "CorreiosUrl", else http://localhost:8085/AtendeCliente (this machine), and reads the address
// (cep, end, bairro, cidade, uf) from the reply. A SOAP fault comes back as an exception with the
// service's fault text.
using System;
using System.Configuration;
using System.IO;
using System.Net;
using System.Security;
using System.Text;
using System.Xml;

namespace Correios.CorreiosServiceReference
{
    /// <summary>
    /// Address returned for a postal code.
    /// </summary>
    public class enderecoERP
    {
        public string cep { get; set; }
        public string end { get; set; }
        public string bairro { get; set; }
        public string cidade { get; set; }
        public string uf { get; set; }
    }
}

namespace Correios
{
    using Correios.CorreiosServiceReference;

    /// <summary>
    /// Client of the postal-code service.
    /// </summary>
    public class CorreiosApi
    {
        #region Constantes
        private const string cstUrlPadrao = "http://localhost:8085/AtendeCliente";
        private const string cstNsSoap = "http://schemas.xmlsoap.org/soap/envelope/";
        private const string cstNsServico = "http://cliente.bean.master.sigep.bsb.correios.com.br/";
        #endregion

        #region Métodos
        /// <summary>
        /// Service address: CORREIOS_URL, else appSettings "CorreiosUrl", else this machine.
        /// </summary>
        private static string Endereco()
        {
            string sUrl = Environment.GetEnvironmentVariable("CORREIOS_URL");
            if (string.IsNullOrEmpty(sUrl)) sUrl = ConfigurationManager.AppSettings["CorreiosUrl"];
            return string.IsNullOrEmpty(sUrl) ? cstUrlPadrao : sUrl;
        }

        /// <summary>
        /// Looks up the address of sCep.
        /// </summary>
        public enderecoERP consultaCEP(string sCep)
        {
            string sEnvelope = "<?xml version=\"1.0\" encoding=\"utf-8\"?>" +
                               "<soapenv:Envelope xmlns:soapenv=\"" + cstNsSoap + "\" xmlns:cli=\"" + cstNsServico + "\">" +
                               "<soapenv:Body><cli:consultaCEP><cep>" + SecurityElement.Escape(sCep) + "</cep></cli:consultaCEP></soapenv:Body>" +
                               "</soapenv:Envelope>";
            byte[] abCorpo = Encoding.UTF8.GetBytes(sEnvelope);

            HttpWebRequest oReq = (HttpWebRequest)WebRequest.Create(Endereco());
            oReq.Method = "POST";
            oReq.ContentType = "text/xml; charset=utf-8";
            oReq.Headers.Add("SOAPAction", "\"\"");
            oReq.ContentLength = abCorpo.Length;
            using (Stream oCorpo = oReq.GetRequestStream())
                oCorpo.Write(abCorpo, 0, abCorpo.Length);

            XmlDocument xmlResp = new XmlDocument();
            HttpWebResponse oResp;
            try
            {
                oResp = (HttpWebResponse)oReq.GetResponse();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                // A SOAP fault travels with HTTP status 500: its text is read below.
                oResp = (HttpWebResponse)ex.Response;
            }
            using (oResp)
            using (Stream oStream = oResp.GetResponseStream())
                xmlResp.Load(oStream);

            XmlNamespaceManager nsm = new XmlNamespaceManager(xmlResp.NameTable);
            nsm.AddNamespace("s", cstNsSoap);
            XmlNode xnFalha = xmlResp.SelectSingleNode("//s:Fault", nsm);
            if (xnFalha != null)
                throw new Exception(xnFalha.SelectSingleNode("faultstring")?.InnerText ?? xnFalha.InnerText);

            XmlNode xnRet = xmlResp.SelectSingleNode("//*[local-name()='consultaCEPResponse']/*[local-name()='return']");
            if (xnRet == null)
                throw new Exception("consultaCEP: resposta sem endereço");

            return new enderecoERP
            {
                cep = Campo(xnRet, "cep"),
                end = Campo(xnRet, "end"),
                bairro = Campo(xnRet, "bairro"),
                cidade = Campo(xnRet, "cidade"),
                uf = Campo(xnRet, "uf")
            };
        }

        /// <summary>
        /// Text of the child sNome, or "" when absent.
        /// </summary>
        private static string Campo(XmlNode xnRet, string sNome)
        {
            XmlNode xn = xnRet.SelectSingleNode("*[local-name()='" + sNome + "']");
            return xn == null ? string.Empty : xn.InnerText;
        }
        #endregion
    }
}
