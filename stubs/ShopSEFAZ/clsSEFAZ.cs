// Stand-in for ShopSEFAZ, the outside client library of the state tax authority's web service,
// which cannot be had here. It holds only the members DraraRen calls. Executar reads the XML at
// PathCompletoXML and, when a certificate is given (a .pfx file with its password, or a name or
// thumbprint in the user's store), signs it with the framework's XML signature classes
// (enveloped, reference "#Id" of the element TagUriReference, signature placed in TagAss). The
// document comes back in oRET.m_Retorno. Codes follow the authority's status list: 215 XML
// unreadable, 280 certificate unreadable.
using System;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Xml;

namespace ShopSEFAZ
{
    /// <summary>
    /// Result of the last call: EEEEE "001" (third character "1") on success.
    /// </summary>
    public class clsRetornoSEFAZ
    {
        public string Codigo { get; set; } = string.Empty;
        public string mensagem { get; set; } = string.Empty;
        public string EEEEE { get; set; } = string.Empty;
        public string m_Retorno { get; set; } = string.Empty;
    }

    public class clsSEFAZ
    {
        #region Propriedades
        public string Metodos { get; set; }
        public string UF { get; set; }
        public string Certificado { get; set; }
        public string CertificadoSenha { get; set; }
        public string CertificadoFile { get; set; }
        public string TagAss { get; set; }
        public string TagUriReference { get; set; }
        public string SimuladorOk { get; set; }
        public string wsURL { get; set; }
        public string wsServico { get; set; }
        public string wsMetodo { get; set; }
        public string PathCompletoXML { get; set; }
        public clsRetornoSEFAZ oRET { get; } = new clsRetornoSEFAZ();
        #endregion

        /// <summary>
        /// bAssinar: sign when a certificate is given. The second flag of the caller's call is not
        /// used by this stand-in.
        /// </summary>
        public bool Executar(bool bAssinar, bool bOpcao)
        {
            var oXml = new XmlDocument();
            try
            {
                oXml.Load(PathCompletoXML);
            }
            catch (Exception e)
            {
                return Erro("215", "Falha na leitura do XML: " + e.Message);
            }

            bool bCertificado = !string.IsNullOrEmpty(CertificadoFile) || !string.IsNullOrEmpty(Certificado);
            if (bAssinar && bCertificado)
            {
                X509Certificate2 oCert;
                try
                {
                    oCert = CarregarCertificado();
                }
                catch (Exception e)
                {
                    return Erro("280", "Certificado invalido: " + e.Message);
                }
                if (oCert == null || !oCert.HasPrivateKey)
                    return Erro("280", "Certificado invalido: " + (CertificadoFile ?? Certificado));

                Assinar(oXml, oCert);
            }

            oRET.EEEEE = "001";
            oRET.Codigo = "1";
            oRET.mensagem = (Metodos ?? string.Empty) + (bAssinar && bCertificado ? ": XML assinado" : ": XML lido");
            oRET.m_Retorno = oXml.OuterXml;
            return true;
        }

        private X509Certificate2 CarregarCertificado()
        {
            if (!string.IsNullOrEmpty(CertificadoFile))
                return new X509Certificate2(CertificadoFile, CertificadoSenha ?? string.Empty, X509KeyStorageFlags.Exportable);

            var oStore = new X509Store(StoreName.My, StoreLocation.CurrentUser);
            oStore.Open(OpenFlags.ReadOnly);
            try
            {
                foreach (var oCert in oStore.Certificates)
                {
                    if (string.Equals(oCert.Thumbprint, Certificado, StringComparison.OrdinalIgnoreCase) || oCert.Subject.Contains(Certificado))
                        return oCert;
                }
                return null;
            }
            finally
            {
                oStore.Close();
            }
        }

        private void Assinar(XmlDocument oXml, X509Certificate2 oCert)
        {
            string sUri = string.Empty;
            if (!string.IsNullOrEmpty(TagUriReference) && oXml.GetElementsByTagName(TagUriReference).Item(0) is XmlElement oRef)
                sUri = "#" + oRef.GetAttribute("Id");

            var oSigned = new SignedXml(oXml) { SigningKey = oCert.PrivateKey };
            var oReference = new Reference(sUri);
            oReference.AddTransform(new XmlDsigEnvelopedSignatureTransform());
            oReference.AddTransform(new XmlDsigC14NTransform());
            oSigned.AddReference(oReference);
            var oInfo = new KeyInfo();
            oInfo.AddClause(new KeyInfoX509Data(oCert));
            oSigned.KeyInfo = oInfo;
            oSigned.ComputeSignature();

            XmlNode oPai = string.IsNullOrEmpty(TagAss) ? null : oXml.GetElementsByTagName(TagAss).Item(0);
            (oPai ?? oXml.DocumentElement).AppendChild(oXml.ImportNode(oSigned.GetXml(), true));
        }

        private bool Erro(string sCodigo, string sMensagem)
        {
            oRET.EEEEE = sCodigo;
            oRET.Codigo = sCodigo;
            oRET.mensagem = sMensagem;
            oRET.m_Retorno = string.Empty;
            return false;
        }
    }
}
