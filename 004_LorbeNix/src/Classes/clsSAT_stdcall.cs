/*
 * Wraps a native SAT library behind a managed class. Callers set the session number, activation
 * code, CNPJs, sale or cancellation XML and other inputs through mostly write-only properties,
 * then call one of the SAT_ methods. Each method turns the function pointer held in clsSAT.intPtr
 * into a stdcall delegate, calls it with the stored fields, and returns the raw IntPtr it gets
 * back. CarregarBiblioteca loads the DLL named by DLLName and keeps its module handle until the
 * finalizer frees it, so DLLName has to be set before loading.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;


namespace LorbeNix.Classes
{
    /// <summary>
    /// Every SAT_ method reads only the fields set beforehand, so a call made before its inputs are
    /// set passes the field defaults: zero for ints and null for strings.
    /// </summary>
    class clsSAT_stdcall : Classes.ISATSAT, Classes.ISATModelo
    {
        private int m_numeroSessao;
        private string m_codigoDeAtivacao;
        private int m_subComando;
        private string m_DLLName;
        private IntPtr m_hModule;
        private int m_cUFSAT;
        private string m_EMITCNPJ;
        private string m_assinaturaCNPJs;
        private string m_SHCNPJ;
        private string m_dadosVenda;
        private string m_dadosCancelamento;
        private string m_chave;
        /// <summary>
        /// Holds the pointer from the most recent native call; each SAT_ method overwrites it and
        /// returns it, and nothing here reads or releases what it points to.
        /// </summary>
        private IntPtr pRet;

        public string assinaturaCNPJs
        {            
            set { m_assinaturaCNPJs = value; }
        }

        public string chave
        {
            set { m_chave = value; }
        }

        public string codigoDeAtivacao
        {   
            set { m_codigoDeAtivacao = value; }
        }

        /// <summary>
        /// Readable as well as writable, unlike most inputs, and passed only by SAT_AtivarSAT.
        /// </summary>
        public int cUFSAT
        {
            set { m_cUFSAT = value; }
            get { return m_cUFSAT; }
        }

        public string dadosCancelamento
        {            
            set { m_dadosCancelamento = value; }
        }

        public string dadosVenda
        {            
            set { m_dadosVenda = value; }
        }

        public string DLLName
        {            
            set { m_DLLName = value; }
        }

        public string EMITCNPJ
        {            
            set { m_EMITCNPJ = value; }
        }

        /// <summary>
        /// Read-only view of the module handle; it stays IntPtr.Zero until CarregarBiblioteca
        /// succeeds.
        /// </summary>
        public IntPtr hModule
        {            
            get { return m_hModule; }
        }

        public int numeroSessao
        {            
            set { m_numeroSessao = value; }
        }

        /// <summary>
        /// Read back as well as written; only SAT_AtivarSAT forwards it to the native call.
        /// </summary>
        public int subComando
        {            
            set { m_subComando = value; }
            get { return m_subComando; }
        }
                
        public string SHCNPJ
        {            
            set { m_SHCNPJ = value; }
        }

        /// <summary>
        /// A zero handle lets the first CarregarBiblioteca call try to load. An empty DLLName makes
        /// File.Exists fail, so nothing loads until DLLName is set.
        /// </summary>
        public clsSAT_stdcall()
        {
            m_hModule = IntPtr.Zero;
            m_DLLName = String.Empty;
        }

        /// <summary>
        /// Runs on the finalizer thread when the object is collected, releasing the module handle
        /// if one was loaded. Resetting it to zero keeps a second pass from freeing it twice.
        /// </summary>
        ~clsSAT_stdcall()
        {
            if (m_hModule != IntPtr.Zero)
            {
                cppInterop.FreeLibrary(m_hModule);
            }

            m_hModule = IntPtr.Zero;
        }

        /// <summary>
        /// Loads only when the file exists and no module is loaded yet, so repeated calls reuse the
        /// first handle. It returns true whenever a handle is held, including one from an earlier
        /// call; a missing file with no prior load returns false.
        /// </summary>
        public bool CarregarBiblioteca()
        {
            if ((File.Exists(m_DLLName)) && (m_hModule== IntPtr.Zero))
            {
                m_hModule = cppInterop.LoadLibrary(m_DLLName);       
            }

            return (m_hModule!= IntPtr.Zero);
        }

        /// <summary>
        /// Sends the two CNPJs joined with no separator: SHCNPJ "111" and EMITCNPJ "222" reach the
        /// native function as "111222".
        /// </summary>
        public IntPtr SAT_AssociarAssinatura()
        {
            // Each method casts clsSAT.intPtr rather than a lookup on m_hModule, so that pointer
            // must match the delegate's signature for the call to marshal correctly.
            var _AssociarAssinatura = (AssociarAssinatura)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AssociarAssinatura));
            pRet = _AssociarAssinatura(m_numeroSessao, m_codigoDeAtivacao, m_SHCNPJ + m_EMITCNPJ, m_assinaturaCNPJs);
          
            return pRet;
        }

        public IntPtr SAT_AtualizarSoftwareSAT()
        {
            var _AtualizarSoftwareSAT = (AtualizarSoftwareSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AtualizarSoftwareSAT));
            pRet = _AtualizarSoftwareSAT(m_numeroSessao, m_codigoDeAtivacao);            

            return pRet;
        }

        /// <summary>
        /// The only call that passes subComando and cUFSAT, with EMITCNPJ given as the CNPJ
        /// argument.
        /// </summary>
        public IntPtr SAT_AtivarSAT()
        {
            var _AtivarSAT = (AtivarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AtivarSAT));
            pRet = _AtivarSAT(m_numeroSessao, m_subComando, m_codigoDeAtivacao, m_EMITCNPJ, m_cUFSAT);
                                    
            return pRet;
        }

        public IntPtr SAT_BloquearSAT()
        {
            var _BloquearSAT = (BloquearSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(BloquearSAT));
            pRet = _BloquearSAT(m_numeroSessao, m_codigoDeAtivacao);

            return pRet;
        }

        /// <summary>
        /// Passes the chave and dadosCancelamento fields, so both must be set before the call.
        /// </summary>
        public IntPtr SAT_CancelarUltimaVenda()
        {
            var _CancelarUltimaVenda = (CancelarUltimaVenda)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(CancelarUltimaVenda));
            pRet = _CancelarUltimaVenda(m_numeroSessao, m_codigoDeAtivacao, m_chave, m_dadosCancelamento);

            return pRet;
        }

        /// <summary>
        /// The assinaturaCNPJs field fills the certificado parameter of the native signature.
        /// </summary>
        public IntPtr SAT_ComunicarCertificadoICPBRASIL()
        {
            var _ComunicarCertificadoICPBRASIL = (ComunicarCertificadoICPBRASIL)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ComunicarCertificadoICPBRASIL));
            pRet = _ComunicarCertificadoICPBRASIL(m_numeroSessao, m_codigoDeAtivacao, m_assinaturaCNPJs);

            return pRet;
        }

        /// <summary>
        /// The configuration argument is always an empty string here, whatever the caller has set.
        /// </summary>
        public IntPtr SAT_ConfigurarInterfaceDeRede()
        {
            var _ConfigurarInterfaceDeRede = (ConfigurarInterfaceDeRede)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConfigurarInterfaceDeRede));
            pRet = _ConfigurarInterfaceDeRede(m_numeroSessao, m_codigoDeAtivacao, "");

            return pRet;
        }

        /// <summary>
        /// Sends the current session number and a fixed 0 as the session number being looked up.
        /// </summary>
        public IntPtr SAT_ConsultarNumeroSessao()
        {
            var _ConsultarNumeroSessao = (ConsultarNumeroSessao)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarNumeroSessao));
            pRet = _ConsultarNumeroSessao(m_numeroSessao, 0);

            return pRet;
        }

        public IntPtr SAT_ConsultarSAT()
        {
            var _ConsultarSAT = (ConsultarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarSAT));
            pRet = _ConsultarSAT(m_numeroSessao);

            return pRet;
        }

        public IntPtr SAT_ConsultarStatusOperacional()
        {
            var _ConsultarStatusOperacional = (ConsultarStatusOperacional)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarStatusOperacional));
            pRet = _ConsultarStatusOperacional(m_numeroSessao, m_codigoDeAtivacao);

            return pRet;
        }

        /// <summary>
        /// The only native call here that takes no arguments, not even the session number.
        /// </summary>
        public IntPtr SAT_DesligarSAT()
        {
            var _DesligarSAT = (DesligarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(DesligarSAT));
            pRet = _DesligarSAT();

            return pRet;
        }

        public IntPtr SAT_DesbloquearSAT()
        {
            var _DesbloquearSAT = (DesbloquearSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(DesbloquearSAT));
            pRet = _DesbloquearSAT(m_numeroSessao, m_codigoDeAtivacao );

            return pRet;
        }

        /// <summary>
        /// Sends the sale XML from dadosVenda, the same field SAT_TesteFimAFim uses.
        /// </summary>
        public IntPtr SAT_EnviarDadosVenda()
        {
            var _EnviarDadosVenda = (EnviarDadosVenda)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(EnviarDadosVenda));
            pRet = _EnviarDadosVenda(m_numeroSessao, m_codigoDeAtivacao, m_dadosVenda);

            return pRet;
        }

        public IntPtr SAT_ExtrairLogs()
        {
            var _ExtrairLogs = (ExtrairLogs)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ExtrairLogs));
            pRet = _ExtrairLogs(m_numeroSessao, m_codigoDeAtivacao);

            return pRet;
        }

        /// <summary>
        /// Shares dadosVenda with SAT_EnviarDadosVenda, so a value set for one is also sent by the
        /// other.
        /// </summary>
        public IntPtr SAT_TesteFimAFim()
        {
            var _TesteFimAFim = (TesteFimAFim)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(TesteFimAFim));
            pRet = _TesteFimAFim(m_numeroSessao, m_codigoDeAtivacao, m_dadosVenda);

            return pRet;
        }

        /// <summary>
        /// Always sends option 0 and empty strings for both the new code and its confirmation.
        /// </summary>
        public IntPtr SAT_TrocarCodigoDeAtivacao()
        {
            var _TrocarCodigoDeAtivacao = (TrocarCodigoDeAtivacao)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(TrocarCodigoDeAtivacao));
            pRet = _TrocarCodigoDeAtivacao(m_numeroSessao, m_codigoDeAtivacao, 0, "", "");

            return pRet;
        }
        #region Delegates


        /// <summary>
        /// None of the delegates sets a CharSet, so their string arguments use the default ANSI
        /// marshaling; all of them return an IntPtr.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr AssociarAssinatura(
            int numeroSessao,
            string codigoDeAtivacao,
            string CNPJvalue,
            string assinaturaCNPJs);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr AtivarSAT(int numeroSessao,
            int subComando,
            string codigoDeAtivacao,
            string CNPJ,
            int cUF);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr AtualizarSoftwareSAT(
            int numeroSessao,
            string codigoDeAtivacao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr BloquearSAT(
            int numeroSessao,
            string codigoDeAtivacao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr CancelarUltimaVenda(
            int numeroSessao,
            string codigoDeAtivacao,
            string chave,
            string dadosCancelamento);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ComunicarCertificadoICPBRASIL(
            int numeroSessao,
            string codigoDeAtivacao,
            string certificado);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ConfigurarInterfaceDeRede(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosConfiguracao);

        /// <summary>
        /// The second int is the session number being looked up, which differs from the
        /// numeroSessao of the call itself.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ConsultarNumeroSessao(
            int numeroSessao,
            int cNumeroDeSessao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ConsultarSAT(int numeroSessao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ConsultarStatusOperacional(
            int numeroSessao,
            string codigoDeAtivacao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr DesbloquearSAT(
            int numeroSessao,
            string codigoDeAtivacao);

        /// <summary>
        /// Takes no parameters, unlike every other delegate, which starts with the session number.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr DesligarSAT();

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr EnviarDadosVenda(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosVenda);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr ExtrairLogs(
            int numeroSessao,
            string codigoDeAtivacao);

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr TesteFimAFim(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosVenda);

        /// <summary>
        /// opcao chooses how the new code is checked, and the two strings carry the new code and
        /// its confirmation.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        public delegate IntPtr TrocarCodigoDeAtivacao(
            int numeroSessao,
            string codigoDeAtivacao,
            int opcao,
            string novoCodigo,
            string confNovoCodigo);

        #endregion Delegates
    }
}
