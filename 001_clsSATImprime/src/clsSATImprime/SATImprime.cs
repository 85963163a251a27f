/*
 * Takes the settings of one print call as properties, copies them into a new object of the printer
 * class that Impressora selects, runs its Executar and keeps that object until Dispose. The result
 * comes from two places. The returned bool and RetornoImpressora come from the printer object.
 * Codigo and Mensagem read the static clsRetorno, so they show whatever the last step of any
 * instance wrote there.
 */
using System;
using clsSATImprime.Classes;
using clsSATImprime.PrintiD;
using clsSATImprime.PRIRIRO;

namespace clsSATImprime
{
    /// <summary>
    /// Entry point of the printing library: holds the settings of one call, hands it to the printer
    /// class chosen by Impressora (clsPrintiD or clsBemaESCPOS) and gives back its result.
    /// </summary>
    public class SATImprime
    {
        #region "Variaveis"

        /// <summary>
        /// Passed to the printer object by reference on each call; it is not checked here.
        /// </summary>
        public string[] asTexto;

        private clsPrintiD m_oPrintiD;
        private clsBemaESCPOS m_oBema;

        #endregion

        #region "Propriedades"

        public string assinaturaQRCODEVenda { get; set; }

        public string ChavedeAcesso { get; set; }

        public string Codigo
        {
            get { return clsRetorno.Codigo; }
        }

        public string DadosAdicionaisCfg { get; set; }

        public clsPublicas.eTipoImpressora Impressora { get; set; }

        public string LogoMarca { get; set; }

        public string Mensagem
        {
            get { return clsRetorno.Mensagem; }
        }

        public string Porta { get; set; }

        public string PortaCfg { get; set; }

        public string QrCode { get; set; }

        public clsPublicas.eQualFuncao QualFuncao { get; set; }

        /// <summary>
        /// Cleared at the start of each ExecutarFuncaoImpressora and filled only from the printer
        /// object, so it stays empty when Impressora selects no printer class.
        /// </summary>
        public string RetornoImpressora { get; private set; }

        /// <summary>
        /// The value of a printer type that is not known; the caller skips printing for it.
        /// </summary>
        public clsPublicas.eTipoImpressora TipoSemImpressora
        {
            get { return clsPublicas.eTipoImpressora.SemImpressora; }
        }

        public int tpAcionarGuilhotina { get; set; }

        public string tpAmb { get; set; }

        public string tpExtrato { get; set; }

        public string Xml { get; set; }

        public string XmlFile { get; set; }

        public char XmlTipo { get; set; }

        #endregion

        #region "Construtor"

        public SATImprime()
        {
            // 'V' is passed on to the printer object unless the caller sets another XmlTipo.
            XmlTipo = 'V';
            RetornoImpressora = string.Empty;
        }

        #endregion

        #region "Public Methods"

        /// <summary>
        /// Printer type by its name, in any case; any other name gives TipoSemImpressora.
        /// </summary>
        public clsPublicas.eTipoImpressora StrToEnumTipoImpressora(string sString)
        {
            try
            {
                // Enum.Parse with ignoreCase true turns "printid" into PrintiD; null, empty or
                // unknown names throw and give TipoSemImpressora. A numeric text such as "7"
                // parses without error to a value with no name, which ExecutarFuncaoImpressora
                // then treats as unknown.
                return (clsPublicas.eTipoImpressora)Enum.Parse(typeof(clsPublicas.eTipoImpressora), sString, true);
            }
            catch (Exception)
            {
                return TipoSemImpressora;
            }
        }

        /// <summary>
        /// Function by its name, in any case; any other name gives Nenhuma, which no printer runs.
        /// </summary>
        public clsPublicas.eQualFuncao StrToEnumQualFuncao(string sString)
        {
            try
            {
                // Same rules as StrToEnumTipoImpressora; a numeric text with no matching name is
                // returned as that value rather than as Nenhuma.
                return (clsPublicas.eQualFuncao)Enum.Parse(typeof(clsPublicas.eQualFuncao), sString, true);
            }
            catch (Exception)
            {
                return clsPublicas.eQualFuncao.Nenhuma;
            }
        }

        /// <summary>
        /// Runs QualFuncao on the printer class of Impressora; the result is in Codigo, Mensagem
        /// and RetornoImpressora.
        /// </summary>
        public bool ExecutarFuncaoImpressora()
        {
            bool bRet = false;

            // Cleared first so that a reply from an earlier call never outlives a call that fails
            // or has no printer.
            RetornoImpressora = string.Empty;
            switch (Impressora)
            {
                case clsPublicas.eTipoImpressora.PrintiD:
                    // A new object on each call replaces the one in the field, and Dispose acts
                    // only on the one held last.
                    m_oPrintiD = new clsPrintiD();
                    m_oPrintiD.Impressora = Impressora;
                    m_oPrintiD.QualFuncao = QualFuncao;
                    m_oPrintiD.Porta = Porta;
                    m_oPrintiD.PortaCfg = PortaCfg;
                    m_oPrintiD.tpAcionarGuilhotina = tpAcionarGuilhotina;
                    m_oPrintiD.tpExtrato = tpExtrato;
                    m_oPrintiD.ChavedeAcesso = ChavedeAcesso;
                    m_oPrintiD.DadosAdicionaisCfg = DadosAdicionaisCfg;
                    m_oPrintiD.QrCode = QrCode;
                    m_oPrintiD.Xml = Xml;
                    m_oPrintiD.XmlFile = XmlFile;
                    m_oPrintiD.XmlTipo = XmlTipo;
                    // tpAmb goes to a property named AmbientType here and EnvironmentType in
                    // clsBemaESCPOS.
                    m_oPrintiD.AmbientType = tpAmb;
                    m_oPrintiD.assinaturaQRCODEVenda = assinaturaQRCODEVenda;
                    m_oPrintiD.asTexto = asTexto;
                    // Only the bool and RetornoImpressora are taken from the printer object here;
                    // Codigo and Mensagem are not copied but read from clsRetorno.
                    bRet = m_oPrintiD.Executar();
                    RetornoImpressora = m_oPrintiD.RetornoImpressora;
                    break;

                case clsPublicas.eTipoImpressora.PRIRIRO:
                    m_oBema = new clsBemaESCPOS();
                    m_oBema.Impressora = Impressora;
                    m_oBema.QualFuncao = QualFuncao;
                    m_oBema.Porta = Porta;
                    m_oBema.PortaCfg = PortaCfg;
                    m_oBema.tpAcionarGuilhotina = tpAcionarGuilhotina;
                    m_oBema.tpExtrato = tpExtrato;
                    m_oBema.ChavedeAcesso = ChavedeAcesso;
                    m_oBema.DadosAdicionaisCfg = DadosAdicionaisCfg;
                    m_oBema.QrCode = QrCode;
                    m_oBema.Xml = Xml;
                    m_oBema.XmlFile = XmlFile;
                    m_oBema.XmlTipo = XmlTipo;
                    m_oBema.EnvironmentType = tpAmb;
                    m_oBema.assinaturaQRCODEVenda = assinaturaQRCODEVenda;
                    m_oBema.asTexto = asTexto;
                    bRet = m_oBema.Executar();
                    RetornoImpressora = m_oBema.RetornoImpressora;
                    break;

                default:
                    // Reached for SemImpressora and for any value without a case, including
                    // numbers parsed from text; records -500005 in clsRetorno, and the method
                    // returns false.
                    clsPublicas.AtualizarRetorno("-500005", "Impressora: Em Desenvolvimento", "");
                    break;
            }

            return bRet;
        }

        /// <summary>
        /// Releases the printer object of the last call, if any.
        /// </summary>
        public void Dispose()
        {
            // Each field is checked on its own and both are then set to null, so calling Dispose
            // twice, or before any call, does nothing.
            if (m_oPrintiD != null)
                m_oPrintiD.Dispose();
            if (m_oBema != null)
                m_oBema.Dispose();
            m_oPrintiD = null;
            m_oBema = null;
        }

        #endregion
    }
}
