/*
 * Drives a native SAT library for CF-e documents. A caller fills the public data objects and
 * properties, sets ModeloDll and Metodos, and calls Executar. Executar checks the settings, loads
 * the library through a cdecl or stdcall wrapper, confirms the export exists and dispatches to one
 * SAT_ method. That method copies its inputs into the wrapper, building sale or cancellation XML
 * from oEMIT, oDEST, oENTR, oDetPrd, oDetPgt and oDetTot where needed, and keeps the returned
 * pointer in pRet. TratarRetorno splits that reply on '|' into oRET and, for completed sales and
 * cancellations, saves the returned XML and appends a summary line, reporting failures through
 * oRET.Codigo rather than by throwing.
 */
using System;
using System.IO;
using System.Xml;
using System.Text;
using System.Linq;
using System.Xml.Linq;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using LorbeNix.Classes;

namespace LorbeNix
{
    /// <summary>
    /// Every Executar call overwrites the session number, pRet and the reply fields of oRET on the
    /// same instance, so a caller must read the results of one call before starting the next. The
    /// static intPtr is shared by all instances.
    /// </summary>
    public class clsSAT : ISAT, ISATSAT
    {
        #region "Constantes, Estruturas e Enumeradores"

        /// <summary>
        /// Values 1 to 3 are what StrEnumTipoCertificadosToInt returns for a certificate type name.
        /// The resulting int is stored through TipoCertificado and sent to AtivarSAT as its
        /// subComando.
        /// </summary>
        public enum eTipoCertificados
        {
            AC_SAT_SEFAZ = 1,
            ICP_BRASIL = 2,
            ICP_BRASIL_Renovacao = 3
        }
        /// <summary>
        /// Chooses which calling convention wrapper IniciarDll loads: modcdecl uses clsSAT_cdecl,
        /// modstdcall uses clsSAT_stdcall, and modNenhum makes ValidarDados stop Executar with code
        /// 777777. SH and Outro share the values of modcdecl and modstdcall, so StrToEnumModeloDll
        /// accepts either name for the same wrapper.
        /// </summary>
        public enum eModeloDll
        {
            modNenhum,
            modcdecl,
            modstdcall,
            // The caller's names: the library beside the program (SH) and the one of the manual (Outro)
            SH = modcdecl,
            Outro = modstdcall
        }
        /// <summary>
        /// Member names double as export names, because IniciarMetodo looks up m_Metodos.ToString()
        /// in the loaded library; renaming one of the exported members breaks that lookup.
        /// metNenhum, also reachable as Versao, is rejected by ValidarDados, so it never reaches
        /// the dispatch in Executar.
        /// </summary>
        public enum eMetodos
        {
            metNenhum,
            AssociarAssinatura,
            AtivarSAT,
            AtualizarSoftwareSAT,
            BloquearSAT,
            CancelarUltimaVenda,
            ComunicarCertificadoICPBRASIL,
            ConfigurarInterfaceDeRede,
            ConsultarNumeroSessao,
            ConsultarSAT,
            ConsultarStatusOperacional,
            DesbloquearSAT,
            DesligarSAT,
            EnviarDadosVenda,
            ExtrairLogs,
            TesteFimAFim,
            TrocarCodigoDeAtivacao,
            // The caller's name for metNenhum
            Versao = metNenhum
        }

        public enum eindRatISSQN
        {
            S,
            N
        }
        /// <summary>
        /// Separator of the reply fields returned by the library. TratarRetorno splits the whole
        /// reply on it, and the ExtrairLogs branch also splits each decoded log line on it.
        /// </summary>
        private const char cstSepCampos = '|';
        private const char cstSepDados = ';';
        private const char cstSepInfo = '=';

        /// <summary>
        /// Compared against characters 2 to 4 of the EEEEE reply code. Only a match lets
        /// TratarRetorno read the returned XML and the trailing fields of a sale or cancellation.
        /// </summary>
        private const string cstCdSATOk = "000";
        /// <summary>
        /// Code written to oRET.Codigo for caught exceptions, for an unknown layout version and for
        /// XML that could not be generated.
        /// </summary>
        private const string cstCdException = "999999";
        /// <summary>
        /// Code written for settings that fail validation, for a library or export that cannot be
        /// loaded, and for replies with fewer than three fields.
        /// </summary>
        private const string cstCdSatGenErr = "777777";
        /// <summary>
        /// Messages that contain %1 get their detail substituted by AtualizarRetorno; when the
        /// detail is empty the %1 stays in the text.
        /// </summary>
        private const string cstMsgCarregarDLL = "Erro ao Carregar DLL. Verifique [%1]";
        private const string cstMsgCarregarMetodo = "Metodo Nao Localizado. Verifique [%1]";
        private const string cstMsgModeloDLL = "Modelo DLL Nao Definido";
        private const string cstMsgMetodo = "Metodo Nao Definido";
        private const string cstMsgSemResposta = "Sem Resposta do SAT. Verifique !";
        private const string cstMsgGeracaoXML = "Erro ao gerar o documento XML";
        private const string cstMsgGeracaoXMLLayout = "LayOut XML-SAT Nao definido: [%1]";
        #endregion

        #region "Variáveis Privadas"

        /// <summary>
        /// Wrappers created on first use by Iniciar_cdecl and Iniciar_stdcall and then kept for
        /// later calls. During a call only the one that matches m_ModeloDll is used.
        /// </summary>
        private LorbeNix.Classes.clsSAT_cdecl oSAT_cdecl;
        private LorbeNix.Classes.clsSAT_stdcall oSAT_stdcall;

        private string m_assinaturaCNPJs;
        private string m_chave;
        private string m_codigoDeAtivacao;
        private int m_cUFSAT;
        private string m_dadosCancelamento;
        private string m_dadosVenda;
        private string m_DLLName;
        private eMetodos m_Metodos;
        private eModeloDll m_ModeloDll;
        private IntPtr m_hModule; // Handle global para o {.dll,.so ou dylib}
        /// <summary>
        /// Replaced by SATGerarSessao on every call that passes ValidarDados, so a value set
        /// through numeroSessao is not the one handed to the wrapper.
        /// </summary>
        private int m_numeroSessao;
        /// <summary>
        /// Pointer returned by the last native call; TratarRetorno reads the text it points to. The
        /// shown code only reads through it and never frees it.
        /// </summary>
        private IntPtr pRet;
        /// <summary>
        /// Exposed as TipoCertificado and passed on as subComando only by SAT_AtivarSAT.
        /// </summary>
        private int m_subComando;
        /// <summary>
        /// Written into infCFe.versaoDadosEnt and also chooses the XML layout: "0.06" and "0.07"
        /// build the _006 classes, "0.08" builds the _008 classes, and any other text stops sales
        /// and cancellations with code 999999.
        /// </summary>
        private string m_versaoDadosEnt;
        #endregion

        #region "Construtores / Destrutores"

        /// <summary>
        /// All defaults live in IniciarClasse, which is public, so the same defaults can also be
        /// restored on an existing instance.
        /// </summary>
        public clsSAT()
        {
            this.IniciarClasse();
        }
        #endregion

        #region "Propriedades Pública"

        public int consultarnumeroSessao { get; set; }
        /// <summary>
        /// Combined with PathDados through Path.Combine to name the text file to which completed
        /// sales and cancellations are appended.
        /// </summary>
        public string FileDados { get; set; }
        /// <summary>
        /// Set only on a successful cancellation, to PathXML + "AD" + the key without its "CFe"
        /// prefix + ".xml", which is the name under which a sale with that key is saved.
        /// </summary>
        public string PathCompletoXMLVenda { get; set; }
        /// <summary>
        /// Joined to prefix and key by plain string concatenation, so it needs its trailing
        /// separator: "C:\\xml\\" with prefix "AD" and key "CFe123" gives "C:\\xml\\AD123.xml".
        /// </summary>
        public string PathXML { get; set; }
        /// <summary>
        /// When it is not empty, SalvarXML writes a second copy of each saved XML under this
        /// prefix; this code does not create that folder.
        /// </summary>
        public string PathXMLFTP { get; set; }
        public string PathDados { get; set; }
        /// <summary>
        /// Chooses how TratarRetorno reads the reply: true decodes the native bytes as UTF-8 up to
        /// the first zero byte, and false uses Marshal.PtrToStringAnsi.
        /// </summary>
        public bool UTF8 { get; set; }
        /// <summary>
        /// Sent to AssociarAssinatura and written as signAC in every sale and cancellation built
        /// here.
        /// </summary>
        public string assinaturaCNPJs
        {
            get
            {
                return m_assinaturaCNPJs;
            }
            set
            {
                m_assinaturaCNPJs = value;
            }
        }
        /// <summary>
        /// Key of the sale to cancel. It may be given with or without the "CFe" prefix, since
        /// ChaveComIniciais and ChaveSemIniciais normalise it before use.
        /// </summary>
        public string chave
        {
            get
            {
                return m_chave;
            }
            set
            {
                m_chave = value;
            }
        }
        /// <summary>
        /// Must be set before Executar. ValidarDados trims it, so a null value throws and is
        /// reported as 999999, while an empty string is replaced by "00000000".
        /// </summary>
        public string codigoDeAtivacao
        {
            get
            {
                return m_codigoDeAtivacao;
            }
            set
            {
                m_codigoDeAtivacao = value;
            }
        }
        /// <summary>
        /// Sent only by SAT_AtivarSAT.
        /// </summary>
        public int cUFSAT
        {
            get
            {
                return m_cUFSAT;
            }
            set
            {
                m_cUFSAT = value;
            }
        }
        /// <summary>
        /// Overwritten by the XML that SAT_EnviarDadosVenda and SAT_TesteFimAFim generate when
        /// generation succeeds. A value set here beforehand is therefore not what gets sent;
        /// afterwards it holds the text that was sent.
        /// </summary>
        public string dadosVenda
        {
            get
            {
                return m_dadosVenda;
            }
            set
            {
                m_dadosVenda = value;
            }
        }
        /// <summary>
        /// Defaults to ".\\dllsat.dll" and is handed to the wrapper before each load, so a change
        /// between calls takes effect on the next Executar.
        /// </summary>
        public string DLLName
        {
            get
            {
                return m_DLLName;
            }
            set
            {
                m_DLLName = value;
            }
        }
        /// <summary>
        /// Like dadosVenda, this is overwritten by the cancellation XML that XMLCancelarUltimaVenda
        /// builds, so it is an output rather than an input.
        /// </summary>
        public string dadosCancelamento
        {
            get
            {
                return m_dadosCancelamento;
            }
            set
            {
                m_dadosCancelamento = value;
            }
        }
        /// <summary>
        /// Selects both the export that is looked up and the SAT_ method that runs. It also decides
        /// which reply fields TratarRetorno reads beyond the common ones.
        /// </summary>
        public eMetodos Metodos
        {
            get
            {
                return m_Metodos;
            }
            set
            {
                m_Metodos = value;
            }
        }
        public eModeloDll ModeloDll
        {
            get
            {
                return m_ModeloDll;
            }
            set
            {
                m_ModeloDll = value;
            }
        }
        /// <summary>
        /// Copied from the wrapper by IniciarDll on every call, so a handle set here is replaced.
        /// IniciarMetodo looks up the export through it.
        /// </summary>
        public IntPtr hModule
        {
            get
            {
                return m_hModule;
            }
            set
            {
                m_hModule = value;
            }
        }
        public int numeroSessao
        {
            get
            {
                return m_numeroSessao;
            }
            set
            {
                m_numeroSessao = value;
            }
        }
        /// <summary>
        /// Shares its storage with the subComando sent by AtivarSAT; StrEnumTipoCertificadosToInt
        /// turns a certificate type name into the int stored here.
        /// </summary>
        public int TipoCertificado
        {
            get
            {
                return m_subComando;
            }
            set
            {
                m_subComando = value;
            }
        }
        public string versaoDadosEnt
        {
            get
            {
                return m_versaoDadosEnt;
            }
            set
            {
                m_versaoDadosEnt = value;
            }
        }
        #endregion

        #region "Variáveis Públicas"

        /// <summary>
        /// Input objects for the sale and cancellation XML. IniciarClasse creates empty instances
        /// of them so the builders never meet a null object, although the fields inside may still
        /// be null.
        /// </summary>
        public clsDEST oDEST;
        public clsDet oDet;
        /// <summary>
        /// Items and payments start null after IniciarClasse. SAT_TesteFimAFim appends its test
        /// entries to whatever they already hold, growing each array by one.
        /// </summary>
        public clsDet.clsDetPrd[] oDetPrd;
        /// <summary>
        /// Totals for the sale. When both vDescSubtot and vAcresSubtot are set, the discount wins
        /// and the surcharge is not written. SAT_TesteFimAFim replaces this object with a fresh
        /// empty one.
        /// </summary>
        public clsDet.clsTotalizar oDetTot;
        public clsDet.clsPagamento[] oDetPgt;
        public clsEMIT oEMIT;
        public clsENTR oENTR;
        /// <summary>
        /// Result of the last call: the code and message from AtualizarRetorno plus every field
        /// that TratarRetorno and LerDadosXML fill.
        /// </summary>
        public clsSATRetorno oRET;
        public clsSH oSH;
        /// <summary>
        /// Static, so it is shared by every instance and holds the address from the most recent
        /// export lookup of any of them. In this class it is only tested against zero.
        /// </summary>
        public static System.IntPtr intPtr;
        /// <summary>
        /// Labels for the 22 values a status reply in the 0.03 layout carries after its first five
        /// fields; label n names reply field n + 5.
        /// </summary>
        private string[] asCSO_0_03 = new string[22] { "Numero de Serie", "Tipo Lan", "IP", "MAC", "MASK", "Gateway"
                                     , "DNS1", "DNS2", "Status Rede"
                                     , "Nivel da Bateria", "Memoria Total", "Memoria Usada", "Data/Hora Atual"
                                     , "Vr Soft Basico", "Vr Tabela Informacoes"
                                     , "Ultimo CFe Emitido", "Primeiro CFe Emitido", "Data/Hora Ultima CFe"
                                     , "Data/Hora Ultima Comunicacao SEFAZ"
                                     , "Emissao do Certificado", "Validade do Certificado"
                                     , "Estado de Operacao do SAT" };

        /// <summary>
        /// Labels for the 23-value layout. "Ultimo CFe Emitido na Memoria" is inserted at position
        /// 17, so every position after 16 is one higher than in asCSO_0_03.
        /// </summary>
        private string[] asCSO_0_06 = new string[23] { "Numero de Serie", "Tipo Lan", "IP", "MAC", "Sub-rede", "Gateway"
                                     , "DNS1", "DNS2", "Status Rede"
                                     , "Nivel da Bateria", "Memoria Total", "Memoria Usada", "Data/Hora Atual"
                                     , "Vr Soft Basico", "Vr Tabela Informacoes"
                                     , "Ultimo CFe Emitido", "Primeiro CFe Emitido", "Ultimo CFe Emitido na Memoria"
                                     , "Data/Hora Ultima CFe"
                                     , "Data/Hora Ultima Comunicacao SEFAZ"
                                     , "Emissao do Certificado", "Validade do Certificado"
                                     , "Estado de Operacao do SAT" };

        /// <summary>
        /// Indexed by the numeric operating state in the status reply, from 0 to 4.
        /// </summary>
        private string[] asEstadoOperacao = new string[5] { "Desbloqueado", "Bloqueio SEFAZ", "Bloqueio CONTRIBUINTE", "Bloqueio AUTONOMO", "Bloqueio PARA DESATIVACAO" };


        #endregion

        #region "Métodos Públicos"

        /// <summary>
        /// Runs the method chosen by Metodos and returns true only when settings, library load and
        /// export lookup succeed and the SAT_ method reached the native call. TratarRetorno returns
        /// true whenever it does not throw, so an error code from the device still gives true here;
        /// the outcome must be read from oRET. Any exception gives false with code 999999 and a
        /// message of at most 200 characters.
        /// </summary>
        public bool Executar()
        {
            var bRetorno = false;
            try
            {
                // Clears the reply fields of the previous call first, so a failure further down
                // leaves them empty instead of stale.
                this.IniciarVariaveis();
                // The && operators short-circuit, which fixes the order of the steps. The session
                // number and activation code are settled before IniciarDll hands them to the
                // wrapper, and the export is looked up only after the library has loaded.
                if ((this.ValidarDados()) && (this.IniciarDll()) && (this.IniciarMetodo()))
                {
                    // Every eMetodos member except metNenhum has a case. metNenhum cannot get here
                    // because ValidarDados rejects it.
                    switch (this.m_Metodos)
                    {
                        case eMetodos.AssociarAssinatura:
                            bRetorno = this.SAT_AssociarAssinatura();
                            break;
                        case eMetodos.AtivarSAT:
                            bRetorno = this.SAT_AtivarSAT();
                            break;
                        case eMetodos.AtualizarSoftwareSAT:
                            bRetorno = this.SAT_AtualizarSoftwareSAT();
                            break;
                        case eMetodos.BloquearSAT:
                            bRetorno = this.SAT_BloquearSAT();
                            break;
                        case eMetodos.CancelarUltimaVenda:
                            bRetorno = this.SAT_CancelarUltimaVenda();
                            break;
                        case eMetodos.ComunicarCertificadoICPBRASIL:
                            bRetorno = this.SAT_ComunicarCertificadoICPBRASIL();
                            break;
                        case eMetodos.ConfigurarInterfaceDeRede:
                            bRetorno = this.SAT_ConfigurarInterfaceDeRede();
                            break;
                        case eMetodos.ConsultarNumeroSessao:
                            bRetorno = this.SAT_ConsultarNumeroSessao();
                            break;
                        case eMetodos.ConsultarSAT:
                            bRetorno = this.SAT_ConsultarSAT();
                            break;
                        case eMetodos.ConsultarStatusOperacional:
                            bRetorno = this.SAT_ConsultarStatusOperacional();
                            break;
                        case eMetodos.DesbloquearSAT:
                            bRetorno = this.SAT_DesbloquearSAT();
                            break;
                        case eMetodos.DesligarSAT:
                            bRetorno = this.SAT_DesligarSAT();
                            break;
                        case eMetodos.EnviarDadosVenda:
                            bRetorno = this.SAT_EnviarDadosVenda();
                            break;
                        case eMetodos.ExtrairLogs:
                            bRetorno = this.SAT_ExtrairLogs();
                            break;
                        case eMetodos.TesteFimAFim:
                            bRetorno = this.SAT_TesteFimAFim();
                            break;
                        case eMetodos.TrocarCodigoDeAtivacao:
                            bRetorno = this.SAT_TrocarCodigoDeAtivacao();
                            break;
                    }
                    // The reply is parsed only when the SAT_ method made the native call. If the
                    // method returned false, for example because the XML could not be built, pRet
                    // is not read at all.
                    bRetorno = (bRetorno) && this.TratarRetorno(this.m_Metodos, this.pRet);
                }
            }
            catch (Exception ex)
            {
                bRetorno = false;
                // PadRight(200) makes sure Substring(0, 200) has enough characters, so the message
                // is capped at 200. For example, a 15-character message is padded to 200, cut to
                // 200 and trimmed back to its 15 characters. The same pattern is used by every
                // catch in this class.
                this.AtualizarRetorno(cstCdException, "EXECUTAR: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// Puts every input object and setting back to its default: empty data objects, no model or
        /// method, the library name ".\\dllsat.dll", layout "0.07" and empty paths.
        /// codigoDeAtivacao, assinaturaCNPJs, chave, cUFSAT and TipoCertificado are not touched, so
        /// they keep any value set earlier.
        /// </summary>
        public void IniciarClasse()
        {
            this.oDEST = new clsDEST();
            this.oDet = new clsDet();
            this.oDetPrd = null;
            this.oDetTot = new clsDet.clsTotalizar();
            this.oDetPgt = null;
            this.oEMIT = new clsEMIT();
            this.oENTR = new clsENTR();
            this.oRET = new clsSATRetorno();
            this.oSH = new clsSH();
            // intPtr is static, so this resets the shared lookup address for every instance.
            intPtr = new System.IntPtr();
            this.m_ModeloDll = eModeloDll.modNenhum;
            this.m_Metodos = eMetodos.metNenhum;
            this.m_DLLName = ".\\dllsat.dll";
            this.m_hModule = default(IntPtr);
            this.m_versaoDadosEnt = "0.07";
            this.dadosVenda = string.Empty;
            this.FileDados = string.Empty;
            this.PathDados = string.Empty;
            this.PathXML = string.Empty;
            this.PathXMLFTP = string.Empty;
            this.UTF8 = false;
            // Clears the reply fields. The code and message are cleared separately below because
            // IniciarVariaveis leaves them alone.
            this.IniciarVariaveis();
            this.oRET.Codigo = string.Empty;
            this.oRET.m_mensagem = string.Empty;
            this.oRET.mensagemIgnoreFunctions = string.Empty;

        }
        /// <summary>
        /// Builds oRET.PathCompletoXML from PathXML, the prefix and the reply key without "CFe". It
        /// returns false and leaves the path empty when either the key or PathXML is missing.
        /// Clearing the path first keeps a failed call from leaving the previous file name in
        /// place.
        /// </summary>
        public bool MontarNomeXML(string sPrefixo)
        {
            bool bRetorno = false;
            this.oRET.PathCompletoXML = string.Empty;
            if ((!string.IsNullOrEmpty(this.oRET.m_chaveConsulta)) && (!string.IsNullOrEmpty(this.PathXML)))
            {
                this.oRET.PathCompletoXML = this.PathXML + sPrefixo + this.ChaveSemIniciais(this.oRET.m_chaveConsulta) + ".xml";
                bRetorno = true;
            }
            return bRetorno;
        }

        /// <summary>
        /// Parses the name without regard to case, so "icp_brasil" gives 2. Unparsable text or null
        /// falls back to 1. A numeric string such as "7" parses without error to 7, even though no
        /// member has that value.
        /// </summary>
        public int StrEnumTipoCertificadosToInt(string sStr)
        {
            try
            {
                return (int)Enum.Parse(typeof(eTipoCertificados), sStr, true);
            }
            catch (Exception)
            {
                return (int)(eTipoCertificados.AC_SAT_SEFAZ);
            }
        }
        /// <summary>
        /// Same rules for the two-letter indicator: "s" gives S, and anything that cannot be parsed
        /// gives N.
        /// </summary>
        public eindRatISSQN StrToEnumindRatISSQN(string sString)
        {
            try
            {
                return (eindRatISSQN)Enum.Parse(typeof(eindRatISSQN), sString, true);
            }
            catch (Exception)
            {
                return (eindRatISSQN.N);
            }
        }
        /// <summary>
        /// Parses without regard to case, so "enviardadosvenda" selects EnviarDadosVenda and
        /// "versao" selects metNenhum. Unknown names also give metNenhum, which ValidarDados then
        /// rejects with code 777777.
        /// </summary>
        public eMetodos StrToEnumMetodos(string sMetodos)
        {
            try
            {
                return (eMetodos)Enum.Parse(typeof(eMetodos), sMetodos, true);
            }
            catch (Exception)
            {
                return (eMetodos.metNenhum);
            }
        }

        /// <summary>
        /// Accepts the aliases too: "SH" gives modcdecl and "Outro" gives modstdcall. Unknown text
        /// gives modNenhum, which stops Executar.
        /// </summary>
        public eModeloDll StrToEnumModeloDll(string sModeloDll)
        {
            try
            {
                return (eModeloDll)Enum.Parse(typeof(eModeloDll), sModeloDll, true);
            }
            catch (Exception)
            {
                return (eModeloDll.modNenhum);
            }
        }
        #endregion

        #region "Métodos Privados"
        /// <summary>
        /// Checks that a model and a method are set, writing 777777 with the matching message for
        /// the first one that is missing. Only when both pass does it create the session number and
        /// settle the activation code, which IniciarDll then copies to the wrapper.
        /// </summary>
        private bool ValidarDados()
        {
            bool bRetorno = false;
            bRetorno = (this.m_ModeloDll != eModeloDll.modNenhum);
            if (!bRetorno)
            {
                this.AtualizarRetorno(cstCdSatGenErr, cstMsgModeloDLL, "");
            }
            else
            {
                bRetorno = (this.m_Metodos != eMetodos.metNenhum);
                if (!bRetorno)
                {
                    this.AtualizarRetorno(cstCdSatGenErr, cstMsgMetodo, "");
                }
            }

            if (bRetorno)
            {
                // A new session number is made on every call from the local time of day;
                // SATGerarSessao gives the range and an example.
                m_numeroSessao = SATGerarSessao();
                // An empty activation code becomes "00000000" through PadLeft(8, '0'); a code with
                // any non-blank character is kept as given.
                if (m_codigoDeAtivacao.Trim() == string.Empty)
                {
                    m_codigoDeAtivacao = m_codigoDeAtivacao.PadLeft(8, '0');
                }

            }
            return bRetorno;
        }


        /// <summary>
        /// Loads the library through the wrapper chosen by m_ModeloDll, then copies the wrapper's
        /// handle to this class and the activation code and session number to the wrapper. A failed
        /// load writes 777777 with DLLName in the message; an exception writes 999999 instead.
        /// </summary>
        private bool IniciarDll()
        {
            bool bRetorno = false;
            try
            {
                switch (this.m_ModeloDll)
                {
                    case eModeloDll.modcdecl:
                        {
                            bRetorno = this.Iniciar_cdecl();
                            this.m_hModule = this.oSAT_cdecl.hModule;
                            this.oSAT_cdecl.codigoDeAtivacao = this.m_codigoDeAtivacao;
                            this.oSAT_cdecl.numeroSessao = this.m_numeroSessao;
                            break;
                        }
                    case eModeloDll.modstdcall:
                        {
                            bRetorno = this.Iniciar_stdcall();
                            this.m_hModule = this.oSAT_stdcall.hModule;
                            this.oSAT_stdcall.codigoDeAtivacao = this.m_codigoDeAtivacao;
                            this.oSAT_stdcall.numeroSessao = this.m_numeroSessao;
                            break;
                        }
                }
                // bRetorno also stays false for modNenhum, but ValidarDados already stops that
                // case before this runs.
                if (!bRetorno)
                {
                    this.AtualizarRetorno(cstCdSatGenErr, cstMsgCarregarDLL, this.m_DLLName);
                }
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "INICIARDLL: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// Confirms that the loaded library exports a function named exactly like m_Metodos, using
        /// the handle stored by IniciarDll. The call itself later goes through the wrapper's own
        /// SAT_ method. A zero handle returns false without writing a code.
        /// </summary>
        private bool IniciarMetodo()
        {
            bool bRetorno = false;
            try
            {
                if (this.hModule != System.IntPtr.Zero)
                {
                    intPtr = cppInterop.GetProcAddress(this.hModule, this.m_Metodos.ToString());
                    bRetorno = ((intPtr != System.IntPtr.Zero));
                    if ((!bRetorno))
                    {
                        this.AtualizarRetorno(cstCdSatGenErr, cstMsgCarregarMetodo, this.m_Metodos.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "INICIARMETODO: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// The wrapper's call takes no arguments, so the signature and both CNPJs must be set on
        /// the wrapper first. Like every SAT_ method, this returns true once the native call has
        /// been made; TratarRetorno judges the reply afterwards.
        /// </summary>
        private bool SAT_AssociarAssinatura()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.oSAT_cdecl.assinaturaCNPJs = this.m_assinaturaCNPJs;
                        this.oSAT_cdecl.EMITCNPJ = this.oEMIT.CNPJ;
                        this.oSAT_cdecl.SHCNPJ = this.oSH.CNPJ;
                        this.pRet = this.oSAT_cdecl.SAT_AssociarAssinatura();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.oSAT_stdcall.assinaturaCNPJs = this.m_assinaturaCNPJs;
                        this.oSAT_stdcall.EMITCNPJ = this.oEMIT.CNPJ;
                        this.oSAT_stdcall.SHCNPJ = this.oSH.CNPJ;
                        this.pRet = this.oSAT_stdcall.SAT_AssociarAssinatura();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Sets nothing itself; the wrapper already holds the activation code and session number
        /// from IniciarDll.
        /// </summary>
        private bool SAT_AtualizarSoftwareSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_AtualizarSoftwareSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_AtualizarSoftwareSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Sends the state code, the emitter CNPJ and the certificate type kept in m_subComando.
        /// </summary>
        private bool SAT_AtivarSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.oSAT_cdecl.cUFSAT = this.m_cUFSAT;
                        this.oSAT_cdecl.EMITCNPJ = this.oEMIT.CNPJ;
                        this.oSAT_cdecl.subComando = this.m_subComando;
                        this.pRet = this.oSAT_cdecl.SAT_AtivarSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.oSAT_stdcall.cUFSAT = this.m_cUFSAT;
                        this.oSAT_stdcall.EMITCNPJ = this.oEMIT.CNPJ;
                        this.oSAT_stdcall.subComando = this.m_subComando;
                        this.pRet = this.oSAT_stdcall.SAT_AtivarSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Takes only what IniciarDll already put on the wrapper.
        /// </summary>
        private bool SAT_BloquearSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_BloquearSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_BloquearSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Builds the cancellation XML first and calls the library only if that succeeds. The XML
        /// goes out as dadosCancelamento, and the key is sent with its "CFe" prefix, so "123" and
        /// "CFe123" both become "CFe123". A build failure returns false, keeps the code written by
        /// the builder and skips TratarRetorno.
        /// </summary>
        private bool SAT_CancelarUltimaVenda()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        if (this.XMLCancelarUltimaVenda(ref this.m_dadosCancelamento))
                        {
                            this.oSAT_cdecl.dadosCancelamento = this.m_dadosCancelamento;
                            this.oSAT_cdecl.chave = this.ChaveComIniciais(this.m_chave);
                            this.pRet = this.oSAT_cdecl.SAT_CancelarUltimaVenda();
                            bRetorno = true;
                        }
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        if (this.XMLCancelarUltimaVenda(ref this.m_dadosCancelamento))
                        {
                            this.oSAT_stdcall.dadosCancelamento = this.m_dadosCancelamento;
                            this.oSAT_stdcall.chave = this.ChaveComIniciais(this.m_chave);
                            this.pRet = this.oSAT_stdcall.SAT_CancelarUltimaVenda();
                            bRetorno = true;
                        }
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs are copied before this call.
        /// </summary>
        private bool SAT_ComunicarCertificadoICPBRASIL()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ComunicarCertificadoICPBRASIL();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ComunicarCertificadoICPBRASIL();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs are copied before this call; the wrapper uses only what IniciarDll set.
        /// </summary>
        private bool SAT_ConfigurarInterfaceDeRede()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ConfigurarInterfaceDeRede();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ConfigurarInterfaceDeRede();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Only the activation code and session number from IniciarDll are on the wrapper when this
        /// runs.
        /// </summary>
        private bool SAT_ConsultarNumeroSessao()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ConsultarNumeroSessao();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ConsultarNumeroSessao();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Plain call without extra inputs; TratarRetorno reads only the common reply fields for
        /// it.
        /// </summary>
        private bool SAT_ConsultarSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ConsultarSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ConsultarSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs. TratarRetorno turns the reply fields after the fifth into labelled text
        /// in oRET.retornoAC.
        /// </summary>
        private bool SAT_ConsultarStatusOperacional()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ConsultarStatusOperacional();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ConsultarStatusOperacional();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs are copied before this call.
        /// </summary>
        private bool SAT_DesbloquearSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_DesbloquearSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_DesbloquearSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs are copied before this call.
        /// </summary>
        private bool SAT_DesligarSAT()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_DesligarSAT();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_DesligarSAT();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// Builds the sale XML from the data objects into m_dadosVenda and calls the library only
        /// when that succeeds. On success, TratarRetorno saves the returned CF-e with prefix "AD"
        /// and appends a 'V' line to the data file.
        /// </summary>
        private bool SAT_EnviarDadosVenda()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        if (this.XMLEnviarDadosVenda(ref this.m_dadosVenda))
                        {
                            this.oSAT_cdecl.dadosVenda = this.m_dadosVenda;
                            this.pRet = this.oSAT_cdecl.SAT_EnviarDadosVenda();
                            bRetorno = true;
                        }
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        if (this.XMLEnviarDadosVenda(ref this.m_dadosVenda))
                        {
                            this.oSAT_stdcall.dadosVenda = this.m_dadosVenda;
                            this.pRet = this.oSAT_stdcall.SAT_EnviarDadosVenda();
                            bRetorno = true;
                        }
                        break;
                    }
            }
            return bRetorno;
        }

        /// <summary>
        /// No extra inputs. The Base64 log in the reply is decoded and reformatted by TratarRetorno
        /// into oRET.retornoAC.
        /// </summary>
        private bool SAT_ExtrairLogs()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_ExtrairLogs();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_ExtrairLogs();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }
        /// <summary>
        /// Builds a sale like EnviarDadosVenda, but first adds a fixed item and payment, and sends
        /// it through TesteFimAFim. Because the entries are appended, items and payments already in
        /// oDetPrd and oDetPgt also go into the test sale, and oDet.Maquina stays "999" afterwards.
        /// TratarRetorno has no branch for this method, so no XML is saved and no data line is
        /// written.
        /// </summary>
        private bool SAT_TesteFimAFim()
        {
            bool bRetorno = false;
            oDet.Maquina = "999";
            addDetPrd();
            // Fills the entry that addDetPrd just placed at the last index. Traced through the
            // sale builder, ICMSCST "00" matches none of the lists and lands in the ICMS00 branch
            // with pICMS. PISCST and COFINSCST "08" select the NT branches, which write only the
            // CST, so pPIS and pCOFINS are not sent.
            this.oDetPrd[this.oDetPrd.Length - 1].CFOP = "5001";
            this.oDetPrd[this.oDetPrd.Length - 1].cProd = "01";
            this.oDetPrd[this.oDetPrd.Length - 1].indRegra = "A";
            this.oDetPrd[this.oDetPrd.Length - 1].qCom = "1.0000";
            this.oDetPrd[this.oDetPrd.Length - 1].uCom = "un";
            this.oDetPrd[this.oDetPrd.Length - 1].vUnCom = "2.10";
            this.oDetPrd[this.oDetPrd.Length - 1].xProd = "Mega Alcool 92,8";
            this.oDetPrd[this.oDetPrd.Length - 1].ICMSCST = "00";
            this.oDetPrd[this.oDetPrd.Length - 1].ICMSOrig = "0";
            this.oDetPrd[this.oDetPrd.Length - 1].pICMS = "5.00";
            this.oDetPrd[this.oDetPrd.Length - 1].vICMS = "1.00";
            this.oDetPrd[this.oDetPrd.Length - 1].COFINSCST = "08";
            this.oDetPrd[this.oDetPrd.Length - 1].pCOFINS = "8.00";
            this.oDetPrd[this.oDetPrd.Length - 1].PISCST = "08";
            this.oDetPrd[this.oDetPrd.Length - 1].pPIS = "8.00";

            // The payment is appended the same way and filled at its last index.
            addDetPgt();
            this.oDetPgt[this.oDetPgt.Length - 1].cMP = "01";
            this.oDetPgt[this.oDetPgt.Length - 1].vMP = "10.00";

            // A fresh totals object keeps any discount, surcharge or vCFeLei12741 left from an
            // earlier sale out of the test.
            this.oDetTot = new clsDet.clsTotalizar();


            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        if (this.XMLEnviarDadosVenda(ref this.m_dadosVenda))
                        {
                            this.oSAT_cdecl.dadosVenda = this.m_dadosVenda;
                            this.pRet = this.oSAT_cdecl.SAT_TesteFimAFim();
                            bRetorno = true;
                        }
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        if (this.XMLEnviarDadosVenda(ref this.m_dadosVenda))
                        {
                            this.oSAT_stdcall.dadosVenda = this.m_dadosVenda;
                            this.pRet = this.oSAT_stdcall.SAT_TesteFimAFim();
                            bRetorno = true;
                        }
                        break;
                    }
            }
            return bRetorno;
        }

        private bool SAT_TrocarCodigoDeAtivacao()
        {
            bool bRetorno = false;
            switch (this.m_ModeloDll)
            {
                case eModeloDll.modcdecl:
                    {
                        this.pRet = this.oSAT_cdecl.SAT_TrocarCodigoDeAtivacao();
                        bRetorno = true;
                        break;
                    }
                case eModeloDll.modstdcall:
                    {
                        this.pRet = this.oSAT_stdcall.SAT_TrocarCodigoDeAtivacao();
                        bRetorno = true;
                        break;
                    }
            }
            return bRetorno;
        }
        /// <summary>
        /// Returns the key with exactly one leading "CFe": it upper-cases the input, removes every
        /// "CFE" in it and adds the prefix. "cfe123" gives "CFe123", and null or empty gives just
        /// "CFe". Letters elsewhere in the key come back upper-cased.
        /// </summary>
        public string ChaveComIniciais(string sChave)
        {
            string sRetorno = string.Empty;

            sRetorno = String.IsNullOrEmpty(sChave) ? string.Empty : sChave.ToUpper().Replace("CFE", "");
            return "CFe" + sRetorno;
        }

        /// <summary>
        /// Same normalisation without the prefix: "CFe123" gives "123", and null or empty gives an
        /// empty string. MontarNomeXML and SalvarXML use it to build file names.
        /// </summary>
        public string ChaveSemIniciais(string sChave)
        {
            string sRetorno = string.Empty;

            if (!String.IsNullOrEmpty(sChave))
            {
                return sChave.ToUpper().Replace("CFE", "");
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Uses an exact, case-sensitive match through Array.IndexOf, so "8" does not match "08". A
        /// null value finds no match in a list of non-null strings.
        /// </summary>
        public bool InList(string aString, params string[] aStringsList)
        {
            return Array.IndexOf(aStringsList, aString) != -1;
        }
        /// <summary>
        /// Serialises the object with an XmlSerializer built for its runtime type, which matters
        /// because the XML builders pass it typed as object. It reloads the text as an XElement to
        /// drop the root's xsd and xsi declarations, then flattens it with LimpaXML. Any exception,
        /// including one from a null argument, gives an empty string, which callers report as a
        /// generation error.
        /// </summary>
        public string Gerar<T>(T objeto)
        {
            XElement x = null;
            try
            {

                XmlSerializer serializeObjeto = new System.Xml.Serialization.XmlSerializer(objeto.GetType());

                using (MemoryStream MemStream = new MemoryStream())
                {
                    using (TextReader StrReader = new StreamReader(MemStream, Encoding.UTF8))
                    {
                        serializeObjeto.Serialize(MemStream, objeto);

                        // Rewinds the stream so that the reader starts at the serialised text
                        // rather than at its end.
                        MemStream.Position = 0;

                        x = XElement.Load(StrReader);
                        // XmlSerializer adds xmlns:xsd and xmlns:xsi declarations by default;
                        // their local names are "xsd" and "xsi". Only the root element's
                        // attributes are examined.
                        x.Attributes().Where(a => a.Name.LocalName.Equals("xsd") || a.Name.LocalName.Equals("xsi")).Remove();
                    }
                }
            }
            catch (Exception)
            {
                x = null;
            }
            if (!(x == null))
            {
                return LimpaXML(x.ToString());
            }
            else
            {
                return string.Empty;
            }
        }
        /// <summary>
        /// Grows oDetPrd by one and puts a new empty item in the last slot; a null array becomes a
        /// one-element array. Array.Resize copies into a new array, so code holding the old array
        /// does not see the new item.
        /// </summary>
        private void addDetPrd()
        {
            int j = 1;
            if (this.oDetPrd != null)
            {
                j = this.oDetPrd.Length + 1;
            }
            Array.Resize(ref this.oDetPrd, j);
            this.oDetPrd[this.oDetPrd.Length - 1] = new clsDet.clsDetPrd();
        }
        /// <summary>
        /// Same growth for payments: a null oDetPgt becomes a one-element array, and otherwise the
        /// length goes up by one.
        /// </summary>
        private void addDetPgt()
        {
            int j = 1;
            if (this.oDetPgt != null)
            {
                j = this.oDetPgt.Length + 1;
            }
            Array.Resize(ref this.oDetPgt, j);
            this.oDetPgt[this.oDetPgt.Length - 1] = new clsDet.clsPagamento();
        }

        /// <summary>
        /// Writes a code and message into oRET, replacing %1 with the detail when one is given. For
        /// example, cstMsgCarregarDLL with ".\\dllsat.dll" becomes "Erro ao Carregar DLL. Verifique
        /// [.\\dllsat.dll]". With an empty detail, the %1 stays in the text.
        /// </summary>
        private void AtualizarRetorno(string sCodigo, string sMensagem, string sMsgAux = "")
        {
            if (!(String.IsNullOrEmpty(sMsgAux)))
            {
                sMensagem = sMensagem.Replace("%1", sMsgAux);
            }
            oRET.Codigo = sCodigo;
            oRET.m_mensagem = sMensagem;
        }

        /// <summary>
        /// Decodes Base64 and reads the bytes as UTF-8. Text that is not valid Base64 throws
        /// FormatException, which TratarRetorno does not catch, so Executar reports it as 999999.
        /// </summary>
        private string Base64Decode(string base64EncodedData)
        {
            var base64EncodedBytes = System.Convert.FromBase64String(base64EncodedData);
            return System.Text.Encoding.UTF8.GetString(base64EncodedBytes);
        }

        private string Base64Encode(string plainText)
        {
            var plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
            return System.Convert.ToBase64String(plainTextBytes);
        }
        /// <summary>
        /// Builds the cancellation object for layouts 0.06 and 0.07: one entry in LoteCFeCanc whose
        /// infCFe carries the key to cancel with its "CFe" prefix, the oSH CNPJ, the signature and,
        /// when set, oDet.Maquina as numeroCaixa. emit, dest and total are created empty. An
        /// exception gives 999999 with the method name in the message.
        /// </summary>
        private bool CarregarClasseCancelamento_007(ref cancCFe_006 oCFeEnv)
        {
            bool bRetorno = false;
            try
            {
                oCFeEnv = new cancCFe_006();
                oCFeEnv.LoteCFeCanc = new cancCFeCFeCanc[1] { new cancCFeCFeCanc() };
                oCFeEnv.LoteCFeCanc[0].infCFe = new cancCFeCFeCancInfCFe();

                // With no key, chCanc is left unset; ChaveComIniciais would otherwise return a
                // bare "CFe".
                if (!String.IsNullOrEmpty(m_chave))
                {
                    oCFeEnv.LoteCFeCanc[0].infCFe.chCanc = this.ChaveComIniciais(this.m_chave);
                }
                oCFeEnv.LoteCFeCanc[0].infCFe.ide = new cancCFeCFeCancInfCFeIde();
                oCFeEnv.LoteCFeCanc[0].infCFe.ide.CNPJ = this.oSH.CNPJ;
                if (!String.IsNullOrEmpty(this.oDet.Maquina))
                {
                    oCFeEnv.LoteCFeCanc[0].infCFe.ide.numeroCaixa = this.oDet.Maquina;
                }

                oCFeEnv.LoteCFeCanc[0].infCFe.ide.signAC = this.m_assinaturaCNPJs;

                oCFeEnv.LoteCFeCanc[0].infCFe.emit = new cancCFeCFeCancInfCFeEmit();
                oCFeEnv.LoteCFeCanc[0].infCFe.dest = new cancCFeCFeCancInfCFeDest();
                oCFeEnv.LoteCFeCanc[0].infCFe.total = new cancCFeCFeCancInfCFeTotal();

                bRetorno = true;
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "CARREGARCLASSECANCELAMENTO_007: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// Same structure as the 0.06 and 0.07 cancellation builder, but using the 0.08 classes
        /// from LorbeNix.Classes.
        /// </summary>
        private bool CarregarClasseCancelamento_008(ref LorbeNix.Classes.cancCFe_008 oCFeEnv)
        {
            bool bRetorno = false;
            try
            {
                oCFeEnv = new LorbeNix.Classes.cancCFe_008();
                oCFeEnv.LoteCFeCanc = new LorbeNix.Classes.cancCFeCFeCanc[1] { new LorbeNix.Classes.cancCFeCFeCanc() };
                oCFeEnv.LoteCFeCanc[0].infCFe = new LorbeNix.Classes.cancCFeCFeCancInfCFe();

                if (!(String.IsNullOrEmpty(this.m_chave)))
                {
                    oCFeEnv.LoteCFeCanc[0].infCFe.chCanc = this.ChaveComIniciais(this.m_chave);
                }
                oCFeEnv.LoteCFeCanc[0].infCFe.ide = new LorbeNix.Classes.cancCFeCFeCancInfCFeIde();
                oCFeEnv.LoteCFeCanc[0].infCFe.ide.CNPJ = this.oSH.CNPJ;
                if (!(String.IsNullOrEmpty(this.oDet.Maquina)))
                {
                    oCFeEnv.LoteCFeCanc[0].infCFe.ide.numeroCaixa = this.oDet.Maquina;
                }

                oCFeEnv.LoteCFeCanc[0].infCFe.ide.signAC = this.m_assinaturaCNPJs;

                oCFeEnv.LoteCFeCanc[0].infCFe.emit = new LorbeNix.Classes.cancCFeCFeCancInfCFeEmit();
                oCFeEnv.LoteCFeCanc[0].infCFe.dest = new LorbeNix.Classes.cancCFeCFeCancInfCFeDest();
                oCFeEnv.LoteCFeCanc[0].infCFe.total = new LorbeNix.Classes.cancCFeCFeCancInfCFeTotal();

                bRetorno = true;
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "CARREGARCLASSECANCELAMENTO_008: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }
        /// <summary>
        /// Builds the sale object for layouts 0.06 and 0.07: one CFe in LoteCFe with ide from oSH
        /// and oDet, emit from oEMIT, dest from oDEST, an optional entrega from oENTR, one det per
        /// oDetPrd entry, totals from oDetTot and one MP per oDetPgt entry. Optional elements are
        /// created only when their source text is not empty. It also writes the truncated PIS and
        /// COFINS bases back into oDetPrd. An exception returns false with 999999, leaving a partly
        /// filled object.
        /// </summary>
        private bool CarregarClasseVenda_007(ref envCFe_006 oCFeEnv)
        {
            bool bRetorno = false;
            int iTamanho = 0;
            try
            {
                oCFeEnv = new envCFe_006();
                oCFeEnv.LoteCFe = new envCFeCFe[1] { new envCFeCFe() };
                oCFeEnv.LoteCFe[0].infCFe = new envCFeCFeInfCFe();
                // The layout text itself goes into the XML, so "0.06" and "0.07" share this
                // builder but are labelled differently.
                oCFeEnv.LoteCFe[0].infCFe.versaoDadosEnt = this.m_versaoDadosEnt;

                if (!String.IsNullOrEmpty(this.oDet.infCpl))
                {
                    oCFeEnv.LoteCFe[0].infCFe.infAdic = new envCFeCFeInfCFeInfAdic();
                    oCFeEnv.LoteCFe[0].infCFe.infAdic.infCpl = this.oDet.infCpl;
                }

                oCFeEnv.LoteCFe[0].infCFe.ide = new envCFeCFeInfCFeIde();
                oCFeEnv.LoteCFe[0].infCFe.ide.CNPJ = this.oSH.CNPJ;
                // numeroCaixa is set from oDet.Maquina even when it is empty, whereas the
                // cancellation builders skip an empty value.
                oCFeEnv.LoteCFe[0].infCFe.ide.numeroCaixa = this.oDet.Maquina;
                oCFeEnv.LoteCFe[0].infCFe.ide.signAC = this.m_assinaturaCNPJs;

                oCFeEnv.LoteCFe[0].infCFe.emit = new envCFeCFeInfCFeEmit();
                oCFeEnv.LoteCFe[0].infCFe.emit.CNPJ = this.oEMIT.CNPJ;
                oCFeEnv.LoteCFe[0].infCFe.emit.IE = this.oEMIT.IE;
                if (!String.IsNullOrEmpty(this.oEMIT.IM))
                {
                    oCFeEnv.LoteCFe[0].infCFe.emit.IM = this.oEMIT.IM;
                }
                oCFeEnv.LoteCFe[0].infCFe.emit.indRatISSQN = this.oEMIT.indRatISSQN.ToString();

                oCFeEnv.LoteCFe[0].infCFe.dest = new envCFeCFeInfCFeDest();
                if (!String.IsNullOrEmpty(this.oDEST.xNome))
                {
                    oCFeEnv.LoteCFe[0].infCFe.dest.xNome = this.oDEST.xNome;
                }
                if (!String.IsNullOrEmpty(this.oDEST.CNPJ))
                {
                    oCFeEnv.LoteCFe[0].infCFe.dest.Item = this.oDEST.CNPJ;
                    // A trimmed document number longer than 11 characters is taken as a CNPJ,
                    // otherwise as a CPF, so 14 digits give CNPJ and 11 digits give CPF.
                    oCFeEnv.LoteCFe[0].infCFe.dest.ItemElementName = (oCFeEnv.LoteCFe[0].infCFe.dest.Item.Trim().Length > 11) ? ItemChoiceType.CNPJ : ItemChoiceType.CPF;
                }

                // Delivery data is written only when the street is given; the other address fields
                // are then copied as they are, null included.
                if (!String.IsNullOrEmpty(this.oENTR.xLgr))
                {
                    oCFeEnv.LoteCFe[0].infCFe.entrega = new envCFeCFeInfCFeEntrega();
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xLgr = this.oENTR.xLgr;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.nro = this.oENTR.nro;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xCpl = this.oENTR.xCpl;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xBairro = this.oENTR.xBairro;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xMun = this.oENTR.xMun;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.UF = this.oENTR.UF;
                }

                // oDetPrd and oDetPgt must have been filled before this point. If either of
                // them is null, the resulting exception is caught below and reported as code
                // 999999.
                oCFeEnv.LoteCFe[0].infCFe.det = new envCFeCFeInfCFeDet[this.oDetPrd.Length];
                // Items are numbered from 1 in nItem, so the third entry, at index 2, gets "3".
                for (int i = 0; i <= this.oDetPrd.Length - 1; i++)
                {
                    oCFeEnv.LoteCFe[0].infCFe.det[i] = new envCFeCFeInfCFeDet();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].nItem = (i + 1).ToString();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod = new envCFeCFeInfCFeDetProd();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto = new envCFeCFeInfCFeDetImposto();
                    // Every item gets ICMS, PIS and COFINS containers here, and the branches below
                    // choose the concrete group placed in each one.
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item = new envCFeCFeInfCFeDetImpostoICMS();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS = new envCFeCFeInfCFeDetImpostoPIS();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS = new envCFeCFeInfCFeDetImpostoCOFINS();

                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.cEAN = this.oDetPrd[i].cEAN;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.CFOP = this.oDetPrd[i].CFOP;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.cProd = this.oDetPrd[i].cProd;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.indRegra = this.oDetPrd[i].indRegra;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.NCM = this.oDetPrd[i].NCM;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.qCom = this.oDetPrd[i].qCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.uCom = this.oDetPrd[i].uCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vDesc = this.oDetPrd[i].vDesc;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vOutro = this.oDetPrd[i].vOutro;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vUnCom = this.oDetPrd[i].vUnCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.xProd = this.oDetPrd[i].xProd;
                    // infAdProd and the other product fields are copied as they stand, null
                    // included.
                    oCFeEnv.LoteCFe[0].infCFe.det[i].infAdProd = this.oDetPrd[i].infAdProd;

                    if (!String.IsNullOrEmpty(this.oDetPrd[i].vItem12741))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.vItem12741 = this.oDetPrd[i].vItem12741;
                    }

                    // In this layout CEST goes into an obsFiscoDet entry labelled "Cod. CEST"; the
                    // 0.08 builder writes it to prod.CEST instead.
                    if (!String.IsNullOrEmpty(this.oDetPrd[i].CEST))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].prod.obsFiscoDet = new envCFeCFeInfCFeDetProdObsFiscoDet[1] { new envCFeCFeInfCFeDetProdObsFiscoDet() };
                        oCFeEnv.LoteCFe[0].infCFe.det[i].prod.obsFiscoDet[0].xCampoDet = "Cod. CEST";
                        oCFeEnv.LoteCFe[0].infCFe.det[i].prod.obsFiscoDet[0].xTextoDet = this.oDetPrd[i].CEST;
                    }
                    // ICMS group by CST: 40, 41, 50 and 60 give ICMS40 with CST and origin; 102,
                    // 300 and 500 give ICMSSN102 with the code as CSOSN; 900 gives ICMSSN900 with
                    // pICMS; any other value, null included, falls to ICMS00 with CST, origin and
                    // pICMS. So "00" and an unlisted "20" both produce ICMS00.
                    if (this.InList(this.oDetPrd[i].ICMSCST, "40", "41", "50", "60"))
                    {
                        ((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new envCFeCFeInfCFeDetImpostoICMSICMS40();
                        ((envCFeCFeInfCFeDetImpostoICMSICMS40)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CST = this.oDetPrd[i].ICMSCST;
                        ((envCFeCFeInfCFeDetImpostoICMSICMS40)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].ICMSCST, "102", "300", "500"))
                        {
                            ((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new envCFeCFeInfCFeDetImpostoICMSICMSSN102();
                            ((envCFeCFeInfCFeDetImpostoICMSICMSSN102)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CSOSN = this.oDetPrd[i].ICMSCST;
                            ((envCFeCFeInfCFeDetImpostoICMSICMSSN102)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].ICMSCST, "900"))
                            {
                                ((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new envCFeCFeInfCFeDetImpostoICMSICMSSN900();
                                ((envCFeCFeInfCFeDetImpostoICMSICMSSN900)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CSOSN = this.oDetPrd[i].ICMSCST;
                                ((envCFeCFeInfCFeDetImpostoICMSICMSSN900)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                                ((envCFeCFeInfCFeDetImpostoICMSICMSSN900)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).pICMS = this.oDetPrd[i].pICMS;
                            }
                            else
                            {
                                ((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new envCFeCFeInfCFeDetImpostoICMSICMS00();
                                ((envCFeCFeInfCFeDetImpostoICMSICMS00)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CST = this.oDetPrd[i].ICMSCST;
                                ((envCFeCFeInfCFeDetImpostoICMSICMS00)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                                ((envCFeCFeInfCFeDetImpostoICMSICMS00)((envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).pICMS = this.oDetPrd[i].pICMS;
                            }
                        }
                    }

                    // PIS group by CST: 01, 02 and 05 give PISAliq with base and rate; 03 gives
                    // PISQtde with qCom as quantity; 04, 06, 07, 08 and 09 give PISNT; 49 gives
                    // PISSN; 99 gives PISOutr. A code in none of these lists leaves PIS.Item null.
                    if (this.InList(this.oDetPrd[i].PISCST, "01", "02", "05"))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new envCFeCFeInfCFeDetImpostoPISPISAliq();
                        // The base is cut, not rounded, to two decimals and stored back in PISvBC.
                        // In "12.3456" the point is at index 2, so Substring(0, 5) gives "12.34".
                        // A value without a point, or one that starts with the point, is kept as
                        // it is. At least two digits must follow the point, because "12.3" makes
                        // Substring run past the end and throw, which is reported as 999999; a
                        // null vBC also throws.
                        this.oDetPrd[i].PISvBC = this.oDetPrd[i].vBC;
                        iTamanho = this.oDetPrd[i].PISvBC.IndexOf('.');
                        if (iTamanho > 0)
                        {
                            this.oDetPrd[i].PISvBC = this.oDetPrd[i].PISvBC.Substring(0, iTamanho + 3);
                        }

                        ((envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                        ((envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).vBC = this.oDetPrd[i].PISvBC;
                        ((envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).pPIS = this.oDetPrd[i].pPIS;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].PISCST, "03"))
                        {
                            oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new envCFeCFeInfCFeDetImpostoPISPISQtde();
                            ((envCFeCFeInfCFeDetImpostoPISPISQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                            ((envCFeCFeInfCFeDetImpostoPISPISQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).qBCProd = this.oDetPrd[i].qCom;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].PISCST, "04", "06", "07", "08", "09"))
                            {
                                oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new envCFeCFeInfCFeDetImpostoPISPISNT();
                                ((envCFeCFeInfCFeDetImpostoPISPISNT)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                            }
                            else
                            {
                                if (this.InList(this.oDetPrd[i].PISCST, "49"))
                                {
                                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new envCFeCFeInfCFeDetImpostoPISPISSN();
                                    ((envCFeCFeInfCFeDetImpostoPISPISSN)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                                }
                                else
                                {
                                    if (this.InList(this.oDetPrd[i].PISCST, "99"))
                                    {
                                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new envCFeCFeInfCFeDetImpostoPISPISOutr();
                                        ((envCFeCFeInfCFeDetImpostoPISPISOutr)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                                    }
                                }
                            }
                        }
                    }
                    // COFINS follows the same CST lists and branches as PIS, with its own copy of
                    // the base in COFINSvBC truncated the same way.
                    if (this.InList(this.oDetPrd[i].COFINSCST, "01", "02", "05"))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq();
                        this.oDetPrd[i].COFINSvBC = this.oDetPrd[i].vBC;
                        iTamanho = this.oDetPrd[i].COFINSvBC.IndexOf('.');
                        if (iTamanho > 0)
                        {
                            this.oDetPrd[i].COFINSvBC = this.oDetPrd[i].COFINSvBC.Substring(0, iTamanho + 3);
                        }

                        ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                        ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).vBC = this.oDetPrd[i].COFINSvBC;
                        ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).pCOFINS = this.oDetPrd[i].pCOFINS;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].COFINSCST, "03"))
                        {
                            oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde();
                            ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                            ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).qBCProd = this.oDetPrd[i].qCom;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].COFINSCST, "04", "06", "07", "08", "09"))
                            {
                                oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT();
                                ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                            }
                            else
                            {
                                if (this.InList(this.oDetPrd[i].COFINSCST, "49"))
                                {
                                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN();
                                    ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                                }
                                else
                                {
                                    if (this.InList(this.oDetPrd[i].COFINSCST, "99"))
                                    {
                                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr();
                                        ((envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                                    }
                                }
                            }
                        }
                    }
                }
                oCFeEnv.LoteCFe[0].infCFe.total = new envCFeCFeInfCFeTotal();
                // vCFeLei12741 is written only when given.
                if (!String.IsNullOrEmpty(this.oDetTot.vCFeLei12741))
                {
                    oCFeEnv.LoteCFe[0].infCFe.total.vCFeLei12741 = this.oDetTot.vCFeLei12741;
                }
                // Discount and surcharge share one choice element, and vDescSubtot is checked
                // first, so when both are set only the discount is written.
                if (!String.IsNullOrEmpty(this.oDetTot.vDescSubtot))
                {
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr = new envCFeCFeInfCFeTotalDescAcrEntr();
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.ItemElementName = ItemChoiceType1.vDescSubtot;
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.Item = this.oDetTot.vDescSubtot;
                }
                else
                {
                    if (!String.IsNullOrEmpty(this.oDetTot.vAcresSubtot))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr = new envCFeCFeInfCFeTotalDescAcrEntr();
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.ItemElementName = ItemChoiceType1.vAcresSubtot;
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.Item = this.oDetTot.vAcresSubtot;
                    }
                }

                oCFeEnv.LoteCFe[0].infCFe.pgto = new envCFeCFeInfCFePgto();
                // One MP per payment entry, in the same order; cAdmC is written only when present.
                oCFeEnv.LoteCFe[0].infCFe.pgto.MP = new envCFeCFeInfCFePgtoMP[this.oDetPgt.Length];
                for (int i = 0; i <= this.oDetPgt.Length - 1; i++)
                {
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i] = new envCFeCFeInfCFePgtoMP();
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].cMP = this.oDetPgt[i].cMP;
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].vMP = this.oDetPgt[i].vMP;
                    if (!String.IsNullOrEmpty(this.oDetPgt[i].cAdmC))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].cAdmC = this.oDetPgt[i].cAdmC;
                    }
                }
                bRetorno = true;
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "CARREGARCLASSEVENDA_007: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// Same rules as the 0.06 and 0.07 sale builder, but using the 0.08 classes, the
        /// ItemChoiceTypeDest names cnpj and cpf for the buyer document, and a direct prod.CEST
        /// element in place of the obsFiscoDet entry.
        /// </summary>
        private bool CarregarClasseVenda_008(ref LorbeNix.Classes.envCFe oCFeEnv)
        {
            bool bRetorno = false;
            int iTamanho = 0;
            try
            {
                oCFeEnv = new LorbeNix.Classes.envCFe();
                oCFeEnv.LoteCFe = new LorbeNix.Classes.envCFeCFe[1] { new LorbeNix.Classes.envCFeCFe() };
                oCFeEnv.LoteCFe[0].infCFe = new LorbeNix.Classes.envCFeCFeInfCFe();
                oCFeEnv.LoteCFe[0].infCFe.versaoDadosEnt = this.m_versaoDadosEnt;

                if (!String.IsNullOrEmpty(this.oDet.infCpl))
                {
                    oCFeEnv.LoteCFe[0].infCFe.infAdic = new LorbeNix.Classes.envCFeCFeInfCFeInfAdic();
                    oCFeEnv.LoteCFe[0].infCFe.infAdic.infCpl = this.oDet.infCpl;
                }

                oCFeEnv.LoteCFe[0].infCFe.ide = new LorbeNix.Classes.envCFeCFeInfCFeIde();
                oCFeEnv.LoteCFe[0].infCFe.ide.CNPJ = this.oSH.CNPJ;
                oCFeEnv.LoteCFe[0].infCFe.ide.numeroCaixa = this.oDet.Maquina;
                oCFeEnv.LoteCFe[0].infCFe.ide.signAC = this.m_assinaturaCNPJs;

                oCFeEnv.LoteCFe[0].infCFe.emit = new LorbeNix.Classes.envCFeCFeInfCFeEmit();
                oCFeEnv.LoteCFe[0].infCFe.emit.CNPJ = this.oEMIT.CNPJ;
                oCFeEnv.LoteCFe[0].infCFe.emit.IE = this.oEMIT.IE;
                if (!String.IsNullOrEmpty(this.oEMIT.IM))
                {
                    oCFeEnv.LoteCFe[0].infCFe.emit.IM = this.oEMIT.IM;
                }
                oCFeEnv.LoteCFe[0].infCFe.emit.indRatISSQN = this.oEMIT.indRatISSQN.ToString();

                oCFeEnv.LoteCFe[0].infCFe.dest = new LorbeNix.Classes.envCFeCFeInfCFeDest();
                if (!String.IsNullOrEmpty(this.oDEST.xNome))
                {
                    oCFeEnv.LoteCFe[0].infCFe.dest.xNome = this.oDEST.xNome;
                }
                if (!String.IsNullOrEmpty(this.oDEST.CNPJ))
                {
                    oCFeEnv.LoteCFe[0].infCFe.dest.Item = this.oDEST.CNPJ;
                    oCFeEnv.LoteCFe[0].infCFe.dest.ItemElementName = (oCFeEnv.LoteCFe[0].infCFe.dest.Item.Trim().Length > 11) ? LorbeNix.Classes.ItemChoiceTypeDest.cnpj : LorbeNix.Classes.ItemChoiceTypeDest.cpf;
                }

                if (!String.IsNullOrEmpty(this.oENTR.xLgr))
                {
                    oCFeEnv.LoteCFe[0].infCFe.entrega = new LorbeNix.Classes.envCFeCFeInfCFeEntrega();
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xLgr = this.oENTR.xLgr;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.nro = this.oENTR.nro;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xCpl = this.oENTR.xCpl;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xBairro = this.oENTR.xBairro;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.xMun = this.oENTR.xMun;
                    oCFeEnv.LoteCFe[0].infCFe.entrega.UF = this.oENTR.UF;
                }

                // Item count and order follow oDetPrd exactly, as in the other layout.
                oCFeEnv.LoteCFe[0].infCFe.det = new LorbeNix.Classes.envCFeCFeInfCFeDet[this.oDetPrd.Length];
                for (int i = 0; i <= this.oDetPrd.Length - 1; i++)
                {
                    oCFeEnv.LoteCFe[0].infCFe.det[i] = new LorbeNix.Classes.envCFeCFeInfCFeDet();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].nItem = (i + 1).ToString();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod = new LorbeNix.Classes.envCFeCFeInfCFeDetProd();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto = new LorbeNix.Classes.envCFeCFeInfCFeDetImposto();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPIS();
                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINS();

                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.cEAN = this.oDetPrd[i].cEAN;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.CFOP = this.oDetPrd[i].CFOP;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.cProd = this.oDetPrd[i].cProd;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.indRegra = this.oDetPrd[i].indRegra;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.NCM = this.oDetPrd[i].NCM;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.qCom = this.oDetPrd[i].qCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.uCom = this.oDetPrd[i].uCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vDesc = this.oDetPrd[i].vDesc;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vOutro = this.oDetPrd[i].vOutro;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.vUnCom = this.oDetPrd[i].vUnCom;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].prod.xProd = this.oDetPrd[i].xProd;
                    oCFeEnv.LoteCFe[0].infCFe.det[i].infAdProd = this.oDetPrd[i].infAdProd;

                    if (!String.IsNullOrEmpty(this.oDetPrd[i].vItem12741))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.vItem12741 = this.oDetPrd[i].vItem12741;
                    }

                    if (!String.IsNullOrEmpty(this.oDetPrd[i].CEST))
                    {
                        // In this layout CEST has an element of its own.
                        oCFeEnv.LoteCFe[0].infCFe.det[i].prod.CEST = this.oDetPrd[i].CEST;
                    }
                    if (this.InList(this.oDetPrd[i].ICMSCST, "40", "41", "50", "60"))
                    {
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS40();
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS40)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CST = this.oDetPrd[i].ICMSCST;
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS40)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].ICMSCST, "102", "300", "500"))
                        {
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN102();
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN102)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CSOSN = this.oDetPrd[i].ICMSCST;
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN102)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].ICMSCST, "900"))
                            {
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN900();
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN900)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CSOSN = this.oDetPrd[i].ICMSCST;
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN900)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMSSN900)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).pICMS = this.oDetPrd[i].pICMS;
                            }
                            else
                            {
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS00();
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS00)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).CST = this.oDetPrd[i].ICMSCST;
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS00)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).Orig = this.oDetPrd[i].ICMSOrig;
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMSICMS00)((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoICMS)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.Item).Item).pICMS = this.oDetPrd[i].pICMS;
                            }
                        }
                    }

                    if (this.InList(this.oDetPrd[i].PISCST, "01", "02", "05"))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISAliq();
                        this.oDetPrd[i].PISvBC = this.oDetPrd[i].vBC;
                        iTamanho = this.oDetPrd[i].PISvBC.IndexOf('.');
                        if (iTamanho > 0)
                        {
                            this.oDetPrd[i].PISvBC = this.oDetPrd[i].PISvBC.Substring(0, iTamanho + 3);
                        }

                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).vBC = this.oDetPrd[i].PISvBC;
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).pPIS = this.oDetPrd[i].pPIS;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].PISCST, "03"))
                        {
                            oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISQtde();
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).qBCProd = this.oDetPrd[i].qCom;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].PISCST, "04", "06", "07", "08", "09"))
                            {
                                oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISNT();
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISNT)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                            }
                            else
                            {
                                if (this.InList(this.oDetPrd[i].PISCST, "49"))
                                {
                                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISSN();
                                    ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISSN)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                                }
                                else
                                {
                                    if (this.InList(this.oDetPrd[i].PISCST, "99"))
                                    {
                                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISOutr();
                                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoPISPISOutr)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.PIS.Item).CST = this.oDetPrd[i].PISCST;
                                    }
                                }
                            }
                        }
                    }
                    if (this.InList(this.oDetPrd[i].COFINSCST, "01", "02", "05"))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq();
                        this.oDetPrd[i].COFINSvBC = this.oDetPrd[i].vBC;
                        iTamanho = this.oDetPrd[i].COFINSvBC.IndexOf('.');
                        if (iTamanho > 0)
                        {
                            this.oDetPrd[i].COFINSvBC = this.oDetPrd[i].COFINSvBC.Substring(0, iTamanho + 3);
                        }

                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).vBC = this.oDetPrd[i].COFINSvBC;
                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).pCOFINS = this.oDetPrd[i].pCOFINS;
                    }
                    else
                    {
                        if (this.InList(this.oDetPrd[i].COFINSCST, "03"))
                        {
                            oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde();
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                            ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).qBCProd = this.oDetPrd[i].qCom;
                        }
                        else
                        {
                            if (this.InList(this.oDetPrd[i].COFINSCST, "04", "06", "07", "08", "09"))
                            {
                                oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT();
                                ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                            }
                            else
                            {
                                if (this.InList(this.oDetPrd[i].COFINSCST, "49"))
                                {
                                    oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN();
                                    ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                                }
                                else
                                {
                                    if (this.InList(this.oDetPrd[i].COFINSCST, "99"))
                                    {
                                        oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item = new LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr();
                                        ((LorbeNix.Classes.envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr)oCFeEnv.LoteCFe[0].infCFe.det[i].imposto.COFINS.Item).CST = this.oDetPrd[i].COFINSCST;
                                    }
                                }
                            }
                        }
                    }
                }
                oCFeEnv.LoteCFe[0].infCFe.total = new LorbeNix.Classes.envCFeCFeInfCFeTotal();
                if (!String.IsNullOrEmpty(this.oDetTot.vCFeLei12741))
                {
                    oCFeEnv.LoteCFe[0].infCFe.total.vCFeLei12741 = this.oDetTot.vCFeLei12741;
                }
                if (!String.IsNullOrEmpty(this.oDetTot.vDescSubtot))
                {
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr = new LorbeNix.Classes.envCFeCFeInfCFeTotalDescAcrEntr();
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.ItemElementName = LorbeNix.Classes.ItemChoiceTypeTotal.vDescSubtot;
                    oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.Item = this.oDetTot.vDescSubtot;
                }
                else
                {
                    if (!String.IsNullOrEmpty(this.oDetTot.vAcresSubtot))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr = new LorbeNix.Classes.envCFeCFeInfCFeTotalDescAcrEntr();
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.ItemElementName = LorbeNix.Classes.ItemChoiceTypeTotal.vAcresSubtot;
                        oCFeEnv.LoteCFe[0].infCFe.total.DescAcrEntr.Item = this.oDetTot.vAcresSubtot;
                    }
                }

                oCFeEnv.LoteCFe[0].infCFe.pgto = new LorbeNix.Classes.envCFeCFeInfCFePgto();
                // One MP per payment entry, in the order of oDetPgt.
                oCFeEnv.LoteCFe[0].infCFe.pgto.MP = new LorbeNix.Classes.envCFeCFeInfCFePgtoMP[this.oDetPgt.Length];
                for (int i = 0; i <= this.oDetPgt.Length - 1; i++)
                {
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i] = new LorbeNix.Classes.envCFeCFeInfCFePgtoMP();
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].cMP = this.oDetPgt[i].cMP;
                    oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].vMP = this.oDetPgt[i].vMP;
                    if (!String.IsNullOrEmpty(this.oDetPgt[i].cAdmC))
                    {
                        oCFeEnv.LoteCFe[0].infCFe.pgto.MP[i].cAdmC = this.oDetPgt[i].cAdmC;
                    }
                }
                bRetorno = true;
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "CARREGARCLASSEVENDA_008: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }
        /// <summary>
        /// Re-encodes the XML text as UTF-8 bytes and reads those bytes back with Encoding.Default.
        /// Where the default encoding is UTF-8, the text comes back unchanged. Where it is a
        /// single-byte code page such as Windows-1252, ASCII is unchanged but each other character
        /// turns into the characters of its UTF-8 bytes, so "ç" becomes "Ã§".
        /// </summary>
        private string ConverterToUTF8(string dados)
        {
            System.Text.Encoding unicode = Encoding.Unicode;
            System.Text.Encoding uTF8 = Encoding.UTF8;
            byte[] dadosEmBytes = Encoding.Unicode.GetBytes(dados);
            var dadosConvertidos = Encoding.Convert(unicode, uTF8, dadosEmBytes);

            return Encoding.Default.GetString(dadosConvertidos);
        }

        /// <summary>
        /// Creates the cdecl wrapper only on the first call and reuses it afterwards. The library
        /// name is set again each time before CarregarBiblioteca, whose result decides whether
        /// IniciarDll reports a load error.
        /// </summary>
        private bool Iniciar_cdecl()
        {
            if (this.oSAT_cdecl == null)
            {
                this.oSAT_cdecl = new LorbeNix.Classes.clsSAT_cdecl();
            }
            this.oSAT_cdecl.DLLName = this.m_DLLName;
            return this.oSAT_cdecl.CarregarBiblioteca();
        }

        /// <summary>
        /// Same lazy creation and loading, for the stdcall wrapper.
        /// </summary>
        private bool Iniciar_stdcall()
        {
            if (this.oSAT_stdcall == null)
            {
                this.oSAT_stdcall = new LorbeNix.Classes.clsSAT_stdcall();
            }
            this.oSAT_stdcall.DLLName = this.m_DLLName;
            return this.oSAT_stdcall.CarregarBiblioteca();
        }

        /// <summary>
        /// Resets the reply fields of oRET before each call: texts become empty, mod becomes "59"
        /// and retornoAC becomes null. oRET.Codigo, its message, ncfe, ncfeCancelamento, demi, hemi
        /// and tpAmb are not reset here, so they keep values from earlier calls until something
        /// overwrites them.
        /// </summary>
        private void IniciarVariaveis()
        {
            this.oRET.m_SATRetorno = string.Empty;
            this.oRET.m_assinaturaQRCODE = string.Empty;
            this.oRET.m_chaveConsulta = string.Empty;
            this.oRET.m_CCCC = string.Empty;
            this.oRET.m_cod = string.Empty;
            this.oRET.m_CPFCNPJValue = string.Empty;
            this.oRET.m_EEEEE = string.Empty;
            this.oRET.m_logSAT = string.Empty;
            this.oRET.m_mensagemSEFAZ = string.Empty;
            this.oRET.m_numeroSessao = string.Empty;
            this.oRET.m_QRCodeStr = string.Empty;
            this.oRET.m_timeStamp = string.Empty;
            this.oRET.m_valorTotalCFe = string.Empty;
            this.oRET.m_XML = string.Empty;
            this.oRET.assinaturaQRCODEVenda = string.Empty;
            this.oRET.mod = "59";
            this.oRET.retornoAC = null;
        }
        /// <summary>
        /// Reads a CF-e or cancellation XML, from a string when cTipo is 'X' and from a file path
        /// otherwise, and copies its key, ide fields and buyer document into oRET and oDEST. Roots
        /// other than CFe or CFeCanc, compared without regard to case, are ignored. Errors never
        /// touch oRET.Codigo; their message, capped at 200 characters, goes to
        /// oRET.mensagemIgnoreFunctions, so a parse failure does not change the call's result.
        /// </summary>
        private void LerDadosXML(char cTipo, string sXML)
        {
            XmlDocument oDocument = null;
            XmlNodeList xmlNodes = null;
            try
            {
                oDocument = new XmlDocument();
                // With XmlResolver set to null, external resources named by the document are not
                // fetched while it loads.
                oDocument.XmlResolver = null;
                if (cTipo == 'X')
                {
                    oDocument.LoadXml(sXML);
                }
                else
                {
                    oDocument.Load(sXML);
                }
                string m_rootName = oDocument.DocumentElement.Name;

                if (!(String.IsNullOrEmpty(m_rootName)))
                {
                    if ((m_rootName.Equals("cfe", StringComparison.InvariantCultureIgnoreCase)) || (m_rootName.Equals("cfecanc", StringComparison.InvariantCultureIgnoreCase)))
                    {
                        if ((oDocument.SelectSingleNode(m_rootName) != null))
                        {
                            // Takes the Id attribute of the first infCFe, but only while
                            // oRET.chaveConsulta is still empty. A document with no infCFe element
                            // makes Item(0) null, so the attribute access throws and ends in the
                            // catch.
                            xmlNodes = oDocument.GetElementsByTagName("infCFe");
                            if (xmlNodes != null)
                            {
                                XmlNode xmlNode;
                                xmlNode = xmlNodes.Item(0);
                                for (int i = 0; i <= xmlNode.Attributes.Count - 1; i++)
                                {
                                    // Attribute names are compared without regard to case, so "Id"
                                    // and "id" both match, and the loop stops at the first match
                                    // either way.
                                    if ((xmlNode.Attributes.Item(i).Name.Equals("id", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        if (!(String.IsNullOrEmpty(this.oRET.chaveConsulta)))
                                        {
                                            break;
                                        }
                                        this.oRET.m_chaveConsulta = xmlNode.Attributes.Item(i).Value.Trim();
                                        break;
                                    }
                                }
                            }
                        }
                        // ide children are matched without regard to case, so "nCFe" and "dEmi"
                        // match their lower-case names. nCFe goes to ncfeCancelamento for a
                        // CFeCanc root and to ncfe otherwise, so after a cancellation oRET can
                        // hold both numbers.
                        if ((xmlNodes = oDocument.SelectNodes("/" + m_rootName + "/infCFe/ide")) != null)
                        {
                            foreach (XmlNode xmlNode in xmlNodes)
                            {
                                for (int i = 0; i <= xmlNode.ChildNodes.Count - 1; i++)
                                {
                                    if ((xmlNode.ChildNodes.Item(i).Name.Equals("mod", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        // Replaces the "59" that IniciarVariaveis set.
                                        this.oRET.mod = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("ncfe", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        if (m_rootName.Equals("cfecanc", StringComparison.InvariantCultureIgnoreCase))
                                        {
                                            this.oRET.ncfeCancelamento = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                        }
                                        else
                                        {
                                            this.oRET.ncfe = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                        }
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("demi", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oRET.demi = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("hemi", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oRET.hemi = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("tpamb", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oRET.tpAmb = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("assinaturaqrcode", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oRET.assinaturaQRCODEVenda = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                }
                            }
                        }
                        // Both cpf and cnpj land in oDEST.CNPJ. Since oDEST is not reset between
                        // calls, a later sale built from oDEST reuses this document unless the
                        // caller changes it.
                        if ((xmlNodes = oDocument.SelectNodes("/" + m_rootName + "/infCFe/dest")) != null)
                        {
                            foreach (XmlNode xmlNode in xmlNodes)
                            {
                                for (int i = 0; i <= xmlNode.ChildNodes.Count - 1; i++)
                                {
                                    if ((xmlNode.ChildNodes.Item(i).Name.Equals("cpf", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oDEST.CNPJ = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                    else if ((xmlNode.ChildNodes.Item(i).Name.Equals("cnpj", StringComparison.InvariantCultureIgnoreCase)))
                                    {
                                        this.oDEST.CNPJ = xmlNode.ChildNodes.Item(i).InnerText.Trim();
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                this.oRET.mensagemIgnoreFunctions = (ex.Message.PadRight(200)).Substring(0, 200).Trim();
            }
        }

        /// <summary>
        /// Flattens indented XML. It first deletes every newline, tab and carriage return, then
        /// collapses runs of 2 to 18 even-numbered spaces between '&gt;' and '&lt;' into
        /// "&gt;&lt;", replacing each entry repeatedly until it no longer occurs. Line breaks go
        /// first so that indentation joins the tags: "&gt;\r\n  &lt;" becomes "&gt;  &lt;" and then
        /// "&gt;&lt;". Spaces inside text content are kept, because they are not between '&gt;' and
        /// '&lt;'.
        /// </summary>
        private static string LimpaXML(string xml)
        {
            string[] asClearsList = new string[] { "\n", "\t", "\r", ">  <", ">    <", ">      <", ">        <", ">          <", ">            <", ">              <", ">                <", ">                  <" };

            string xmlRetorno = xml.Trim();
            int i = 0;

            while (i < asClearsList.Length)
            {
                while (xmlRetorno.Contains(asClearsList[i]))
                {
                    // Entries that contain '>' are the space runs and become "><"; the others are
                    // control characters and are deleted.
                    if ((asClearsList[i].IndexOf('>') != -1))
                    {
                        xmlRetorno = xmlRetorno.Replace(asClearsList[i], "><");
                    }
                    else
                    {
                        xmlRetorno = xmlRetorno.Replace(asClearsList[i], "");
                    }
                }
                i += 1;
            }

            return xmlRetorno;
        }

        /// <summary>
        /// Appends one 'C' line to the file at Path.Combine(PathDados, FileDados), creating it when
        /// missing. The line holds NrVda, the session number, ncfe, the key, demi, hemi, the buyer
        /// document, the QR code text, tpAmb and ncfeCancelamento, each followed by '|'. QRCodeStr
        /// itself contains four '|', so a reader splitting the line on '|' sees its five parts as
        /// separate columns. The using block disposes the writer.
        /// </summary>
        private void SalvarDadosCancelamento()
        {
            System.IO.StreamWriter oFile;
            string sFile = string.Empty;
            string sCampoTexto = string.Empty;

            sFile = Path.Combine(this.PathDados, this.FileDados);
            if (!(System.IO.File.Exists(sFile)))
            {
                oFile = System.IO.File.CreateText(sFile);
            }
            else
            {
                oFile = System.IO.File.AppendText(sFile);
            }

            using (oFile)
            {
                oFile.WriteLine(("C" + "|" + (String.IsNullOrEmpty(this.oDet.NrVda) ? string.Empty : this.oDet.NrVda) + "|"
                                           + this.oRET.numeroSessao + "|" + this.oRET.ncfe + "|" + this.oRET.chaveConsulta + "|"
                                           + this.oRET.demi + "|"
                                           + this.oRET.hemi + "|" + this.oRET.CPFCNPJValue + "|"
                                           + this.oRET.QRCodeStr + "|" + this.oRET.tpAmb + "|"
                                           + (String.IsNullOrEmpty(this.oRET.ncfeCancelamento) ? string.Empty : this.oRET.ncfeCancelamento) + "|"));
            }
        }
        /// <summary>
        /// Writes the same layout as SalvarDadosCancelamento but starts with 'V'. The last column
        /// holds whatever ncfeCancelamento an earlier cancellation left, because IniciarVariaveis
        /// does not clear it.
        /// </summary>
        private void SalvarDadosVendas()
        {
            System.IO.StreamWriter oFile;
            string sFile = string.Empty;
            string sCampoTexto = string.Empty;

            sFile = Path.Combine(this.PathDados, this.FileDados);
            if (!(System.IO.File.Exists(sFile)))
            {
                oFile = System.IO.File.CreateText(sFile);
            }
            else
            {
                oFile = System.IO.File.AppendText(sFile);
            }

            using (oFile)
            {
                oFile.WriteLine(("V" + "|" + (String.IsNullOrEmpty(this.oDet.NrVda) ? string.Empty : this.oDet.NrVda) + "|"
                                           + this.oRET.numeroSessao + "|" + this.oRET.ncfe + "|" + this.oRET.chaveConsulta + "|"
                                           + this.oRET.demi + "|"
                                           + this.oRET.hemi + "|" + this.oRET.CPFCNPJValue + "|"
                                           + this.oRET.QRCodeStr + "|" + this.oRET.tpAmb + "|"
                                           + (String.IsNullOrEmpty(this.oRET.ncfeCancelamento) ? string.Empty : this.oRET.ncfeCancelamento) + "|"));
            }
        }
        /// <summary>
        /// Saves oRET.m_XML under PathXML as prefix + key + ".xml", creating PathXML first, plus an
        /// optional copy under PathXMLFTP. Whatever happens, it then writes a trace file under
        /// .\\SAT\\ named by outcome and oDet.Maquina: _EX with the exception message followed by
        /// _ER with the XML when nothing was saved, or _OK with the XML and path. The trace writes
        /// sit outside the try, so a missing .\\SAT folder throws to the caller.
        /// </summary>
        private bool SalvarXML(string sPrefixo)
        {
            bool bRetorno = false;
            try
            {
                if ((this.MontarNomeXML(sPrefixo)) && (!(String.IsNullOrEmpty(this.oRET.m_XML))))
                {
                    this.oRET.PathCompletoXML = this.PathXML + sPrefixo + this.ChaveSemIniciais(this.oRET.m_chaveConsulta) + ".xml";
                    // CreateDirectory also creates missing parent folders and does nothing when
                    // PathXML already exists.
                    System.IO.Directory.CreateDirectory(this.PathXML);
                    System.IO.File.WriteAllText(this.oRET.PathCompletoXML, this.oRET.m_XML);

                    if (!(String.IsNullOrEmpty(this.PathXMLFTP)))
                    {
                        System.IO.File.WriteAllText(this.PathXMLFTP + sPrefixo + this.ChaveSemIniciais(this.oRET.m_chaveConsulta) + ".xml", this.oRET.m_XML);
                    }
                    bRetorno = true;
                }
            }
            catch (Exception ex)
            {
                // A caught exception goes to a trace file instead of oRET, so a failed save never
                // changes the call's result code.
                System.IO.File.WriteAllText(".\\SAT\\sat_salvarxml_EX" + this.oDet.Maquina.Trim() + ".txt", ex.Message);
            }
            if (!(bRetorno))
            {
                System.IO.File.WriteAllText(".\\SAT\\sat_salvarxml_ER" + this.oDet.Maquina.Trim() + ".txt", this.oRET.m_XML);
            }
            else
            {
                System.IO.File.WriteAllText(".\\SAT\\sat_salvarxml_OK" + this.oDet.Maquina.Trim() + ".txt", this.oRET.m_XML + Environment.NewLine + this.oRET.PathCompletoXML);
            }
            return bRetorno;
        }
        /// <summary>
        /// Returns the seconds since midnight on the local clock, 0 to 86399, read back from the
        /// "HH:mm:ss" text at offsets 0, 3 and 6. For example, 14:05:09 gives 14*3600 + 5*60 + 9 =
        /// 50709. Two calls within the same second get the same number, and the values repeat every
        /// day.
        /// </summary>
        private int SATGerarSessao()
        {
            string strSegundos = string.Empty;

            strSegundos = DateTime.Now.ToString("HH:mm:ss");
            return (Int32.Parse(strSegundos.Substring(0, 2)) * 3600) + (Int32.Parse(strSegundos.Substring(3, 2)) * 60) + Int32.Parse(strSegundos.Substring(6, 2));
        }

        /// <summary>
        /// Reads a zero-terminated UTF-8 string from native memory: it counts bytes up to the first
        /// zero byte, copies that many with Marshal.Copy and decodes them. A zero pointer, or a
        /// zero byte at the start, gives an empty string. The method needs compilation with unsafe
        /// code enabled.
        /// </summary>
        private string StringFromNativeUtf8(IntPtr ipNativeUtf8)
        {
            unsafe
            {
                var aBuf = new Byte[0];
                string sRetorno = string.Empty;
                int iLen = 0;
                if (ipNativeUtf8 != IntPtr.Zero)
                {
                    // The pointer walk only measures the length; the bytes are then copied into a
                    // managed array by Marshal.Copy.
                    var pNativeUtf8 = (byte*)ipNativeUtf8.ToPointer();
                    while (*pNativeUtf8 != 0)
                    {
                        iLen += 1;
                        pNativeUtf8 += 1;
                    }

                    if (iLen > 0)
                    {
                        Array.Resize(ref aBuf, iLen);
                        Marshal.Copy(ipNativeUtf8, aBuf, 0, iLen);
                        sRetorno = System.Text.Encoding.UTF8.GetString(aBuf);
                    }
                }
                return sRetorno;
            }
        }
        /// <summary>
        /// Decodes the reply at pRet, writes a raw copy to a trace file under .\\SAT\\ named by
        /// oDet.Maquina, and splits the reply on '|' into oRET. The first fields are the session
        /// number, EEEEE, an optional CCCC, the message, the code and the SEFAZ message; what
        /// follows depends on the method. A reply with fewer than three fields becomes code 777777
        /// instead. The method returns true in every case that does not throw.
        /// </summary>
        private bool TratarRetorno(eMetodos oMET, IntPtr pRet)
        {
            bool bRetorno = true;
            String[] asRetorno = { };
            string sTexto = string.Empty;
            int i = -1;
            int iPosAtu = 0;

            if (UTF8)
            {
                this.oRET.m_SATRetorno = StringFromNativeUtf8(pRet);
            }
            else
            {
                // Marshal.PtrToStringAnsi reads up to the first zero byte using the system ANSI
                // code page.
                this.oRET.m_SATRetorno = Marshal.PtrToStringAnsi(pRet);
            }

            // The raw copy is skipped when Maquina is empty, since the file name is built from it.
            if (!(string.IsNullOrEmpty(this.oDet.Maquina)))
            {
                System.IO.File.WriteAllText(".\\SAT\\sat_retorno_00_" + this.oDet.Maquina.Trim() + ".txt", this.oRET.m_SATRetorno);
            }
            if ((string.Compare(DateTime.Now.ToString("yyyyMMdd"), "20160930")) <= 0)
            {
                System.IO.File.WriteAllText(".\\SAT\\retorno_SAT_" + this.oDet.Maquina.Trim() + "_" + m_numeroSessao.ToString() + ".txt", this.oRET.m_SATRetorno);
            }

            // The replacement happens before splitting, so every parsed field already shows "SAT".
            this.oRET.m_SATRetorno = this.oRET.m_SATRetorno.Replace("S@T", "SAT");
            asRetorno = this.oRET.m_SATRetorno.Split(cstSepCampos);

            // Length - 1 > 1 means at least three fields. "123|06000", with only two fields, goes
            // to the else branch below.
            if (((asRetorno.Length - 1) > 1))
            {
                // pega numeroSessao e codRetorno=EEEEE
                iPosAtu = 0;
                // i starts at 2, meaning no CCCC field; 0 marks a success code and 1 an error
                // reply long enough to carry CCCC. Only i == 0 lets the sale and cancellation
                // branches read the XML. The same variable is reused later as a loop index.
                i = 2;
                {
                    this.oRET.m_numeroSessao = asRetorno[iPosAtu];
                    iPosAtu += 1;
                    if ((asRetorno.Length - 1 >= iPosAtu))
                    {
                        this.oRET.m_EEEEE = asRetorno[iPosAtu];
                    }

                    // Only these three methods have the CCCC field. EEEEE is padded to 10
                    // characters and characters 2 to 4 are compared with "000": "06000" yields
                    // "000" and sets i to 0, while "06001" with six or more fields sets i to 1. A
                    // short error reply keeps i at 2, so its third field is read as the message.
                    if ((this.m_Metodos == eMetodos.EnviarDadosVenda) || (this.m_Metodos == eMetodos.CancelarUltimaVenda) || (this.m_Metodos == eMetodos.AssociarAssinatura))
                    {
                        // valida token CCCC (se houver)
                        if (this.oRET.EEEEE.PadRight(10).Substring(2, 3).Trim() == cstCdSATOk)
                        {
                            i = 0;
                        }
                        else if ((asRetorno.Length - 1 >= 5))
                        {
                            i = 1;
                        }

                        if (i == 0 || i == 1)
                        {
                            iPosAtu += 1;
                            if ((asRetorno.Length - 1 >= iPosAtu))
                            {
                                this.oRET.m_CCCC = asRetorno[iPosAtu];
                            }
                        }
                    }
                    // Without CCCC these are fields 2, 3 and 4; with it, 3, 4 and 5. Missing
                    // fields leave m_cod and m_mensagemSEFAZ empty after IniciarVariaveis, but
                    // m_mensagem keeps the last text written to it.
                    iPosAtu += 1;
                    if ((asRetorno.Length - 1 >= iPosAtu))
                    {
                        this.oRET.m_mensagem = asRetorno[iPosAtu];
                    }
                    iPosAtu += 1;
                    if ((asRetorno.Length - 1 >= iPosAtu))
                    {
                        this.oRET.m_cod = asRetorno[iPosAtu];
                    }
                    iPosAtu += 1;
                    if ((asRetorno.Length - 1 >= iPosAtu))
                    {
                        this.oRET.m_mensagemSEFAZ = asRetorno[iPosAtu];
                    }

                    // Method-specific data starts one field after the SEFAZ message, and only when
                    // such a field exists. For a successful sale the layout is: 0 session, 1
                    // EEEEE, 2 CCCC, 3 message, 4 code, 5 SEFAZ message, 6 Base64 XML, 7
                    // timestamp, 8 key, 9 total, 10 buyer document, 11 QR signature.
                    if ((asRetorno.Length - 1 > iPosAtu))
                    {
                        iPosAtu += 1;
                        switch (m_Metodos)
                        {
                            // Reads the same six trailing fields as a sale, each one only if
                            // present, then saves, re-reads and logs in that order. SalvarXML sets
                            // PathCompletoXML, LerDadosXML loads that file to fill
                            // ncfeCancelamento, demi and the rest, and SalvarDadosCancelamento
                            // writes those values. If no file was written, the load fails and
                            // LerDadosXML only records its error in mensagemIgnoreFunctions.
                            case eMetodos.CancelarUltimaVenda:
                                {
                                    if (i == 0)
                                    {
                                        // The name is built from the key of the cancelled sale and
                                        // the "AD" prefix that the sale branch uses when saving.
                                        this.PathCompletoXMLVenda = this.PathXML + "AD" + this.ChaveSemIniciais(this.m_chave) + ".xml";
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            oRET.m_XML = this.Base64Decode(asRetorno[iPosAtu]);
                                        }
                                        iPosAtu += 1;
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            this.oRET.m_timeStamp = asRetorno[iPosAtu].Trim();
                                        }
                                        iPosAtu += 1;
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            this.oRET.m_chaveConsulta = asRetorno[iPosAtu].Trim();
                                        }
                                        iPosAtu += 1;
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            this.oRET.m_valorTotalCFe = asRetorno[iPosAtu].Trim();
                                        }
                                        iPosAtu += 1;
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            this.oRET.m_CPFCNPJValue = asRetorno[iPosAtu].Trim();
                                        }
                                        iPosAtu += 1;
                                        if ((asRetorno.Length - 1 >= iPosAtu))
                                        {
                                            this.oRET.m_assinaturaQRCODE = asRetorno[iPosAtu].Trim();
                                        }

                                        // The QR code text joins five values with '|': key,
                                        // timestamp, total, buyer document and signature, giving
                                        // "k|t|v|d|s".
                                        this.oRET.m_QRCodeStr = this.oRET.m_chaveConsulta + "|" + this.oRET.m_timeStamp + "|" + this.oRET.m_valorTotalCFe + "|" + this.oRET.m_CPFCNPJValue + "|" + this.oRET.m_assinaturaQRCODE;

                                        this.SalvarXML("ADC");
                                        this.LerDadosXML('A', this.oRET.PathCompletoXML);
                                        this.SalvarDadosCancelamento();
                                    }
                                    break;
                                }
                            // This method has no CCCC, so its values start at field 5. Exactly 27
                            // fields means the 22-value 0.03 layout, 28 or more means the 0.06
                            // layout, and any other count leaves retornoAC empty. Each non-empty
                            // value is appended as label=value followed by '|'.
                            case eMetodos.ConsultarStatusOperacional:
                                {
                                    this.oRET.retornoAC = string.Empty;
                                    int x = 0;
                                    if ((asRetorno.Length - 1 - 5) == 21)
                                    {
                                        // i - 5 is the label position, so reply field 17 maps to
                                        // label 12, "Data/Hora Atual".
                                        for (i = 5; i <= asRetorno.Length - 1; i++)
                                        {
                                            // 0.03
                                            sTexto = asRetorno[i];

                                            switch (i - 5)
                                            {
                                                case 12: // Data/Hora Atual
                                                case 17: // Data/Hora Ultima CFe
                                                case 18: // Data/Hora Ultima Comunicacao SEFAZ
                                                    // Expects fourteen digits of year, month, day, hour,
                                                    // minute and second and rearranges them into
                                                    // day/month/year hour:minute:second.
                                                    sTexto = sTexto.Substring(6, 2) + "/" + sTexto.Substring(4, 2) + "/" + sTexto.Substring(0, 4) + " " + sTexto.Substring(8, 2) + ":" + sTexto.Substring(10, 2) + ":" + sTexto.Substring(12, 2);
                                                    break;
                                                case 19: // Emissao do Certificado
                                                case 20: // Validade do Certificado
                                                    // Date only: the first eight digits become
                                                    // day/month/year.
                                                    sTexto = sTexto.Substring(6, 2) + "/" + sTexto.Substring(4, 2) + "/" + sTexto.Substring(0, 4);
                                                    break;
                                                case 21: // Estado de Operação do SAT
                                                    // A numeric state picks its name from
                                                    // asEstadoOperacao; text that is not a number is
                                                    // kept as it came.
                                                    if (Int32.TryParse(sTexto, out x))
                                                    {
                                                        sTexto = this.asEstadoOperacao[x];
                                                    }
                                                    break;
                                            }
                                            // Empty values are left out, so a field with no value
                                            // drops its label as well.
                                            if (sTexto != string.Empty)
                                            {
                                                this.oRET.retornoAC = this.oRET.retornoAC + this.asCSO_0_03[i - 5] + '=' + sTexto + "|";
                                            }
                                        }
                                    }
                                    else if ((asRetorno.Length - 1 - 5) >= 22)
                                    {
                                        // 0.06
                                        for (i = 5; i <= asRetorno.Length - 1; i++)
                                        {
                                            sTexto = asRetorno[i];

                                            // Positions shift by one after 16 compared with the
                                            // 0.03 layout: the last-CFe date is at 18 here against
                                            // 17 there, and the state is at 22 against 21.
                                            switch (i - 5)
                                            {
                                                case 12: // Data/Hora Atual
                                                case 18: // Data/Hora Ultima CFe
                                                case 19: // Data/Hora Ultima Comunicacao SEFAZ
                                                    // Unlike the 0.03 branch, empty dates are passed
                                                    // through unchanged and then dropped by the empty
                                                    // check below.
                                                    if (!(string.IsNullOrEmpty(sTexto)))
                                                    {
                                                        sTexto = sTexto.Substring(6, 2) + "/" + sTexto.Substring(4, 2) + "/" + sTexto.Substring(0, 4) + " " + sTexto.Substring(8, 2) + ":" + sTexto.Substring(10, 2) + ":" + sTexto.Substring(12, 2);
                                                    }
                                                    break;
                                                case 20: // Emissao do Certificado
                                                case 21: // Validade do Certificado
                                                    if (!(string.IsNullOrEmpty(sTexto)))
                                                    {
                                                        sTexto = sTexto.Substring(6, 2) + "/" + sTexto.Substring(4, 2) + "/" + sTexto.Substring(0, 4);
                                                    }
                                                    break;
                                                case 22: // Estado de Operação do SAT
                                                    if (Int32.TryParse(sTexto, out x))
                                                    {
                                                        sTexto = this.asEstadoOperacao[x];
                                                    }
                                                    break;
                                            }
                                            if (sTexto != string.Empty)
                                            {
                                                this.oRET.retornoAC = this.oRET.retornoAC + this.asCSO_0_06[i - 5] + '=' + sTexto + "|";
                                            }
                                        }
                                    }
                                    break;
                                }
                            // Reads the six trailing fields by position without bounds checks, so
                            // a success reply shorter than 12 fields throws and Executar reports
                            // 999999. It then saves the XML with prefix "AD", parses the same XML
                            // from memory rather than from the saved file, and appends the 'V'
                            // line.
                            case eMetodos.EnviarDadosVenda:
                                {
                                    if (i == 0)
                                    {
                                        this.oRET.m_XML = this.Base64Decode(asRetorno[iPosAtu]);
                                        iPosAtu += 1;
                                        this.oRET.m_timeStamp = asRetorno[iPosAtu].Trim();
                                        iPosAtu += 1;
                                        this.oRET.m_chaveConsulta = asRetorno[iPosAtu].Trim();
                                        iPosAtu += 1;
                                        this.oRET.m_valorTotalCFe = asRetorno[iPosAtu].Trim();
                                        iPosAtu += 1;
                                        this.oRET.m_CPFCNPJValue = asRetorno[iPosAtu].Trim();
                                        iPosAtu += 1;
                                        this.oRET.m_assinaturaQRCODE = asRetorno[iPosAtu].Trim();

                                        this.oRET.m_QRCodeStr = this.oRET.m_chaveConsulta + "|" + this.oRET.m_timeStamp + "|" + this.oRET.m_valorTotalCFe + "|" + this.oRET.m_CPFCNPJValue + "|" + this.oRET.m_assinaturaQRCODE;

                                        this.SalvarXML("AD");
                                        // Le XML para extrair chaveConsulta
                                        this.LerDadosXML('X', this.oRET.m_XML);
                                        this.SalvarDadosVendas();
                                    }
                                    break;
                                }
                            case eMetodos.ExtrairLogs:
                                {
                                    this.oRET.m_logSAT = Base64Decode(asRetorno[iPosAtu]);

                                    // Decodifica retorno (log)
                                    asRetorno = this.oRET.m_logSAT.Split('\n');

                                    this.oRET.retornoAC = string.Empty;

                                    for (i = 5; i <= asRetorno.Length - 1; i++)
                                    {
                                        String[] asLog = asRetorno[i].Split(cstSepCampos);
                                        sTexto = string.Empty;
                                        if (asLog.Length > 1)
                                        {
                                            sTexto = asLog[0];
                                            // The first field is a fourteen-digit timestamp
                                            // rearranged like the status dates. Fields 1 to 3 are
                                            // read next, so a line must have at least four
                                            // '|'-separated fields.
                                            sTexto = sTexto.Substring(6, 2) + "/" + sTexto.Substring(4, 2) + "/" + sTexto.Substring(0, 4) + " " + sTexto.Substring(8, 2) + ":" + sTexto.Substring(10, 2) + ":" + sTexto.Substring(12, 2);
                                            sTexto = "[" + sTexto + "] " + asLog[1] + "-" + asLog[2] + ": " + asLog[3];
                                        }
                                        // A line with no '|' is left out.
                                        if (sTexto != string.Empty)
                                        {
                                            this.oRET.retornoAC = this.oRET.retornoAC + sTexto + '|';
                                        }
                                    }
                                    break;
                                }
                        }
                    }
                }
            }
            else
            {
                // An empty reply is replaced by cstMsgSemResposta. Otherwise the short reply
                // itself is shown with its '|' replaced by " - ", so "123|06000" becomes "123 -
                // 06000" in the 777777 message.
                if (String.IsNullOrEmpty(this.oRET.m_SATRetorno))
                {
                    this.oRET.m_SATRetorno = cstMsgSemResposta;
                }

                this.oRET.m_SATRetorno = this.oRET.m_SATRetorno.Replace(cstSepCampos.ToString(), " - ");
                this.AtualizarRetorno(cstCdSatGenErr, this.oRET.m_SATRetorno, "");
            }
            return bRetorno;
        }

        #region «Métodos Privados de Tratamento XML»
        /// <summary>
        /// Chooses the cancellation builder by m_versaoDadosEnt, serialises the result with Gerar,
        /// parses it under a temporary element and returns in sDados only the content inside the
        /// first LoteCFeCanc element, after ConverterToUTF8. Every failure writes 999999 with its
        /// own message: unknown layout, empty Gerar output or empty content. An unknown layout
        /// returns false before any XML is made.
        /// </summary>
        private bool XMLCancelarUltimaVenda(ref string sDados)
        {
            object oCFeEnv = null;
            bool bRetorno = false;
            try
            {
                switch (this.m_versaoDadosEnt)
                {
                    case ("0.06"):
                    // Layout strings must match exactly, so "0.7" or "0.070" fall to the default
                    // case.
                    case ("0.07"):
                        {
                            cancCFe_006 op = null;
                            bRetorno = this.CarregarClasseCancelamento_007(ref op);
                            oCFeEnv = op;
                            break;
                        }
                    case ("0.08"):
                        {
                            LorbeNix.Classes.cancCFe_008 op = null;
                            bRetorno = this.CarregarClasseCancelamento_008(ref op);
                            oCFeEnv = op;
                            break;
                        }
                    default:
                        {
                            this.AtualizarRetorno(cstCdException, cstMsgGeracaoXMLLayout, this.m_versaoDadosEnt);
                            break;
                        }
                }
                bRetorno = (bRetorno) && (oCFeEnv != null);

                if (bRetorno)
                {
                    bRetorno = false;
                    XmlDocument oXML = new XmlDocument();
                    // The wrapper element gives InnerXml a parent to parse into, and
                    // GetElementsByTagName then finds LoteCFeCanc at any depth. Its InnerXml
                    // excludes the LoteCFeCanc tags themselves.
                    XmlElement oElement = oXML.CreateElement("XML");
                    oElement.InnerXml = this.Gerar(oCFeEnv);

                    // Gerar returns an empty string on any serialisation error, and that case is
                    // reported in the else below.
                    if (!(String.IsNullOrEmpty(oElement.InnerXml)))
                    {
                        XmlNodeList innerDados = oElement.GetElementsByTagName("LoteCFeCanc");

                        if (innerDados != null)
                        {
                            if (innerDados.Count > 0)
                            {
                                //Converter o dados.
                                sDados = this.ConverterToUTF8(innerDados[0].InnerXml);

                                // Empty content inside LoteCFeCanc is also treated as a failure.
                                bRetorno = !string.IsNullOrEmpty(sDados);

                                if (!bRetorno)
                                {
                                    this.AtualizarRetorno(cstCdException, "InnerDados: %1", cstMsgGeracaoXML);
                                }
                            }
                        }
                    }
                    else
                    {
                        this.AtualizarRetorno(cstCdException, "GERAR(): %1", cstMsgGeracaoXML);
                    }
                }
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "XMLCANCELARULTIMAVENDA: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }

        /// <summary>
        /// Sale counterpart of XMLCancelarUltimaVenda: layouts 0.06 and 0.07 share
        /// CarregarClasseVenda_007, 0.08 uses CarregarClasseVenda_008, and sDados receives the
        /// content inside the first LoteCFe element. Any other layout text returns false with
        /// 999999 before serialisation.
        /// </summary>
        private bool XMLEnviarDadosVenda(ref string sDados)
        {
            object oCFeEnv = null;
            bool bRetorno = false;
            try
            {
                // Layout strings must match exactly, so "0.7" or "0.070" fall to the default case.
                switch (this.m_versaoDadosEnt)
                {
                    case "0.06":
                    case "0.07":
                        {
                            envCFe_006 op = null;
                            bRetorno = this.CarregarClasseVenda_007(ref op);
                            oCFeEnv = op;
                            break;
                        }
                    case "0.08":
                        {
                            LorbeNix.Classes.envCFe op = null;
                            bRetorno = this.CarregarClasseVenda_008(ref op);
                            oCFeEnv = op;
                            break;
                        }
                    default:
                        {
                            this.AtualizarRetorno(cstCdException, cstMsgGeracaoXMLLayout, this.m_versaoDadosEnt);
                            break;
                        }
                }
                bRetorno = (bRetorno) && (oCFeEnv != null);
                if (bRetorno)
                {
                    bRetorno = false;
                    XmlDocument oXML = new XmlDocument();
                    XmlElement oElement = oXML.CreateElement("XML");
                    oElement.InnerXml = this.Gerar(oCFeEnv);

                    if (!(String.IsNullOrEmpty(oElement.InnerXml)))
                    {
                        // Only the content of the first LoteCFe is kept; the outer envelope tags
                        // are dropped.
                        XmlNodeList innerDados = oElement.GetElementsByTagName("LoteCFe");

                        if (innerDados != null)
                        {
                            if (innerDados.Count > 0)
                            {
                                //Converter o dados.
                                sDados = this.ConverterToUTF8(innerDados[0].InnerXml);

                                bRetorno = !string.IsNullOrEmpty(sDados);

                                if (!bRetorno)
                                {
                                    this.AtualizarRetorno(cstCdException, "InnerDados: %1", cstMsgGeracaoXML);
                                }
                            }
                        }
                    }
                    else
                    {
                        this.AtualizarRetorno(cstCdException, "GERAR(): %1", cstMsgGeracaoXML);
                    }
                }
            }
            catch (Exception ex)
            {
                this.AtualizarRetorno(cstCdException, "XMLENVIARDADOSVENDA: %1", (ex.Message.PadRight(200)).Substring(0, 200).Trim());
            }
            return bRetorno;
        }
        #endregion «Métodos Privados de Tratamento XML»

        #endregion


    }
}
