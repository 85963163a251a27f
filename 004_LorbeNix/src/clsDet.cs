/*
 * Plain data holders with no logic of their own; almost every value is a string, the exception
 * being clsEMIT.indRatISSQN, which uses the clsSAT.eindRatISSQN enum. clsDet declares clsDetPrd,
 * clsTotalizar and clsPagamento as nested types only, with no fields linking instances, so item,
 * total and payment objects live independently of any clsDet. clsSATRetorno exposes its m_ fields
 * publicly and mirrors most of them through get-only properties, so it is filled by writing the
 * fields and read through the properties. No class here validates, formats or converts what it
 * stores.
 */
namespace LorbeNix
{
    /// <summary>
    /// Holds sale-level text only; the nested classes below are separate types, and a clsDet
    /// instance carries no item, total or payment objects.
    /// </summary>
    public class clsDet
    {
        public string infCpl { get; set; }
        public string NrVda { get; set; }
        public string Maquina { get; set; }
        public string ParametroGeral { get; set; }
        /// <summary>
        /// Stored as text only; nothing here checks that the path exists or is well formed.
        /// </summary>
        public string QrCodePathFile { get; set; }
        public string DadosGerais { get; set; }
        /// <summary>
        /// One line item; every code, quantity, price, rate and amount is kept as a string, so no
        /// numeric range or format is enforced at this level.
        /// </summary>
        public class clsDetPrd
        {
            public string cEAN { get; set; }
            public string CFOP { get; set; }
            public string cProd { get; set; }
            public string indRegra { get; set; }
            public string NCM { get; set; }
            public string qCom { get; set; }
            public string uCom { get; set; }
            public string vDesc { get; set; }
            public string vOutro { get; set; }
            public string vUnCom { get; set; }
            public string xProd { get; set; }
            public string infAdProd { get; set; }
            public string vItem12741 { get; set; }
            public string CEST { get; set; }
            public string vBC { get; set; }
            public string ICMSCST { get; set; }
            public string ICMSOrig { get; set; }
            public string pICMS { get; set; }
            public string vICMS { get; set; }
            public string COFINSCST { get; set; }
            public string COFINSvBC { get; set; }
            public string pCOFINS { get; set; }
            public string PISCST { get; set; }
            public string PISvBC { get; set; }
            public string pPIS { get; set; }
        }
        /// <summary>
        /// Subtotal adjustments held as text; nothing here derives them from the items or checks
        /// them against the item values.
        /// </summary>
        public class clsTotalizar
        {
            public string vCFeLei12741 { get; set; }
            public string vAcresSubtot { get; set; }
            public string vDescSubtot { get; set; }
        }
        /// <summary>
        /// One payment entry; a sale with several payments needs several instances, since clsDet
        /// holds no collection of them.
        /// </summary>
        public class clsPagamento
        {
            public string cMP { get; set; }
            public string vMP { get; set; }
            public string cAdmC { get; set; }
        }
    }
    /// <summary>
    /// Two strings behind explicit fields; both are null until set, and assignment runs no checks.
    /// </summary>
    public class clsDEST
    {
        private string m_CNPJ = null;
        private string m_xNome = null;


        public string CNPJ
        {
            get
            {
                return m_CNPJ;
            }
            set
            {
                m_CNPJ = value;
            }
        }
        public string xNome
        {
            get
            {
                return m_xNome;
            }
            set
            {
                m_xNome = value;
            }
        }
    }
    /// <summary>
    /// Mixes explicit backing fields for CNPJ, IE, IM, RatISSQN and indRatISSQN with
    /// auto-properties for names and address; all of them are plain get and set with no validation.
    /// </summary>
    public class clsEMIT
    {
        private string m_CNPJ = null;
        private string m_IE = null;
        private string m_IM = null;
        private string m_RatISSQN = null;
        /// <summary>
        /// Holds the numeric value 0 until assigned, whether or not the enum names a member for 0.
        /// </summary>
        private clsSAT.eindRatISSQN m_indRatISSQN;
        public string Fantasia { get; set; }
        public string Razao { get; set; }
        public string xLgr { get; set; }
        public string nro { get; set; }
        public string xCpl { get; set; }
        public string xBairro { get; set; }
        public string CEP { get; set; }
        public string xMun { get; set; }
        public string UF { get; set; }

        public string CNPJ
        {
            get
            {
                return m_CNPJ;
            }
            set
            {
                m_CNPJ = value;
            }
        }
        public string IE
        {
            get
            {
                return m_IE;
            }
            set
            {
                m_IE = value;
            }
        }
        public string IM
        {
            get
            {
                return m_IM;
            }
            set
            {
                m_IM = value;
            }
        }
        public clsSAT.eindRatISSQN indRatISSQN
        {
            get
            {
                return m_indRatISSQN;
            }
            set
            {
                m_indRatISSQN = value;
            }
        }
        public string RatISSQN
        {
            get
            {
                return m_RatISSQN;
            }
            set
            {
                m_RatISSQN = value;
            }
        }
    }
    /// <summary>
    /// Address strings behind explicit fields, each null until set and stored exactly as given.
    /// </summary>
    public class clsENTR
    {
        private string m_xLgr = null;
        private string m_nro = null;
        private string m_xCpl = null;
        private string m_xBairro = null;
        private string m_xMun= null;
        private string m_UF = null;


        public string xLgr
        {
            get
            {
                return m_xLgr;
            }
            set
            {
                m_xLgr = value;
            }
        }
        public string nro
        {
            get
            {
                return m_nro;
            }
            set
            {
                m_nro = value;
            }
        }
        public string xCpl
        {
            get
            {
                return m_xCpl;
            }
            set
            {
                m_xCpl = value;
            }
        }
        public string xBairro
        {
            get
            {
                return m_xBairro;
            }
            set
            {
                m_xBairro = value;
            }
        }
        public string xMun
        {
            get
            {
                return m_xMun;
            }
            set
            {
                m_xMun = value;
            }
        }
        public string UF
        {
            get
            {
                return m_UF;
            }
            set
            {
                m_UF = value;
            }
        }
    }
    /// <summary>
    /// Its m_ fields are public and writable while the matching properties are get-only, so code
    /// filling this object writes the fields directly and readers go through the properties.
    /// </summary>
    public class clsSATRetorno
    {
        public string m_assinaturaQRCODE = null;
        public string m_chaveConsulta = null;
        public string m_CCCC = null;
        public string m_cod = null;
        public string m_CPFCNPJValue = null;
        public string m_EEEEE = null;
        public string m_logSAT = null;
        public string m_mensagem = null;
        public string m_mensagemSEFAZ = null;
        public string m_numeroSessao = null;
        public string m_QRCodeStr = null;
        /// <summary>
        /// Read back through sRetorno, not through a property of the same name.
        /// </summary>
        public string m_SATRetorno = null;
        public string m_timeStamp = null;
        public string m_valorTotalCFe = null;
        public string m_XML = null;
        /// <summary>
        /// These auto-properties have no m_ field behind them and are both read and written through
        /// the property itself.
        /// </summary>
        public string Codigo { get; set; }
        public string assinaturaQRCODEVenda { get; set; }
        public string demi { get; set; }
        public string hemi { get; set; }
        public string mensagemIgnoreFunctions { get; set; }
        public string mod { get; set; }
        public string ncfe { get; set; }
        public string ncfeCancelamento { get; set; }
        public string PathCompletoXML { get; set; }
        public string retornoAC { get; set; }
        public string tpAmb { get; set; }
        public string assinaturaQRCODE
        {
            get
            {
                return m_assinaturaQRCODE;
            }
        }
        public string chaveConsulta
        {
            get
            {
                return m_chaveConsulta;
            }
        }
        public string CCCC
        {
            get
            {
                return m_CCCC;
            }
        }
        public string cod
        {
            get
            {
                return m_cod;
            }
        }
        public string CPFCNPJValue
        {
            get
            {
                return m_CPFCNPJValue;
            }
        }
        public string EEEEE
        {
            get
            {
                return m_EEEEE;
            }
        }
        public string logSAT
        {
            get
            {
                return m_logSAT;
            }
        }
        public string mensagem
        {
            get
            {
                return m_mensagem;
            }
        }
        public string mensagemSEFAZ
        {
            get
            {
                return m_mensagemSEFAZ;
            }
        }
        public string numeroSessao
        {
            get
            {
                return m_numeroSessao;
            }
        }
        public string QRCodeStr
        {
            get
            {
                return m_QRCodeStr;
            }
        }
        public string sRetorno
        {
            get
            {
                return m_SATRetorno;
            }
        }
        public string timeStamp
        {
            get
            {
                return m_timeStamp;
            }
        }
        public string valorTotalCFe
        {
            get
            {
                return m_valorTotalCFe;
            }
        }
        public string XML
        {
            get
            {
                return m_XML;
            }
        }
    }
    /// <summary>
    /// Holds a single CNPJ string, null until set, with no checks on assignment.
    /// </summary>
    public class clsSH
    {
        private string m_CNPJ = null;


        public string CNPJ
        {
            get
            {
                return m_CNPJ;
            }
            set
            {
                m_CNPJ = value;
            }
        }
    }
}
