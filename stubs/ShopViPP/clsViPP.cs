// Stand-in for ShopViPP, the outside client library of the postal shipping web service, which
// cannot be had here. It holds only the members DraraRen calls, and oDest, through
// which the recipient of request line 02 is handed on. Executar checks what it was given
// (credentials, recipient, service address), registers the shipment in a local list of postings
// (ViPP_Postagens.txt in the working folder) and answers the tracking code of the object
// (UPU S10 layout: 2 letters, 8 digits, check digit, "BR").
using System;
using System.IO;
using System.Linq;

namespace ShopViPP
{
    /// <summary>
    /// Recipient of the shipment.
    /// </summary>
    public class clsDest
    {
        public string CnpjCpf { get; set; }
        public string Nome { get; set; }
        public string SegundaLinhaDestinatario { get; set; }
        public string Endereco { get; set; }
        public string Numero { get; set; }
        public string Complemento { get; set; }
        public string Bairro { get; set; }
        public string Cidade { get; set; }
        public string UF { get; set; }
        public string Cep { get; set; }
        public string Telefone { get; set; }
        public string TelefoneSMS { get; set; }
        public string Email { get; set; }
    }

    /// <summary>
    /// Result of the last call: Codigo "1" on success.
    /// </summary>
    public class clsRetornoViPP
    {
        public string Codigo { get; set; } = string.Empty;
        public string mensagem { get; set; } = string.Empty;
        public string m_Retorno { get; set; } = string.Empty;
    }

    public class clsViPP
    {
        private const string cstArquivoPostagens = "ViPP_Postagens.txt";

        #region Propriedades
        public string Metodos { get; set; }
        public string Usuario { get; set; }
        public string Token { get; set; }
        public string IdPerfil { get; set; }
        public string NrContrato { get; set; }
        public string CodigoAdministrativo { get; set; }
        public string NrCartao { get; set; }
        public string wsURL { get; set; }
        public string wsServico { get; set; }
        public string wsMetodo { get; set; }
        public clsDest oDest { get; set; }
        public clsRetornoViPP oRET { get; } = new clsRetornoViPP();
        #endregion

        /// <summary>
        /// Checks the request and registers the shipment; false with the error in oRET otherwise.
        /// </summary>
        public bool Executar()
        {
            oRET.m_Retorno = string.Empty;

            if (string.IsNullOrWhiteSpace(Metodos))
                return Erro("2", "Metodo nao informado");
            if (string.IsNullOrWhiteSpace(Usuario) || string.IsNullOrWhiteSpace(Token))
                return Erro("3", "Usuario ou Token nao informado");
            if (!string.IsNullOrWhiteSpace(wsURL) &&
                (!Uri.TryCreate(wsURL, UriKind.Absolute, out Uri oUri) || (oUri.Scheme != Uri.UriSchemeHttp && oUri.Scheme != Uri.UriSchemeHttps)))
                return Erro("4", "Endereco do servico invalido: " + wsURL);
            if (oDest == null || string.IsNullOrWhiteSpace(oDest.Nome) || string.IsNullOrWhiteSpace(oDest.Endereco) || string.IsNullOrWhiteSpace(oDest.Cidade))
                return Erro("5", "Destinatario incompleto");

            string sCep = new string((oDest.Cep ?? string.Empty).Where(char.IsDigit).ToArray());
            if (sCep.Length != 8)
                return Erro("6", "CEP do destinatario invalido: " + oDest.Cep);
            if ((oDest.UF ?? string.Empty).Trim().Length != 2)
                return Erro("7", "UF do destinatario invalida: " + oDest.UF);

            try
            {
                int iSeq = File.Exists(cstArquivoPostagens) ? File.ReadAllLines(cstArquivoPostagens).Length + 1 : 1;
                string sObjeto = CodigoObjeto(iSeq);

                File.AppendAllText(cstArquivoPostagens, string.Join("|", sObjeto, DateTime.Now.ToString("yyyyMMddHHmmss"), Metodos, Usuario,
                    NrContrato, NrCartao, oDest.CnpjCpf, oDest.Nome, oDest.Endereco, oDest.Numero, oDest.Cidade, oDest.UF.Trim(), sCep) + Environment.NewLine);

                oRET.Codigo = "1";
                oRET.mensagem = Metodos + ": objeto " + sObjeto + " registrado para " + oDest.Nome;
                oRET.m_Retorno = sObjeto;
                return true;
            }
            catch (Exception e)
            {
                return Erro("9", e.Message);
            }
        }

        /// <summary>
        /// Tracking code "PM" + 8 digits + check digit (weights 8 6 4 2 3 5 9 7, modulo 11) + "BR".
        /// </summary>
        private static string CodigoObjeto(int iSeq)
        {
            string sNumero = (iSeq % 100000000).ToString("00000000");
            int[] aiPesos = { 8, 6, 4, 2, 3, 5, 9, 7 };
            int iResto = sNumero.Select((c, i) => (c - '0') * aiPesos[i]).Sum() % 11;
            int iDV = iResto == 0 ? 5 : iResto == 1 ? 0 : 11 - iResto;
            return "PM" + sNumero + iDV + "BR";
        }

        private bool Erro(string sCodigo, string sMensagem)
        {
            oRET.Codigo = sCodigo;
            oRET.mensagem = sMensagem;
            return false;
        }
    }
}
