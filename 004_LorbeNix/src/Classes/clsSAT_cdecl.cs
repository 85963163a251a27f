/*
 * Wraps a native SAT library whose exports use the cdecl calling convention. Callers first set the
 * session, activation code, CNPJ and payload properties, then call a SAT_ method. That method
 * turns a native function pointer into the matching delegate and calls it with the stored values.
 * Each SAT_ method reads its pointer from the static clsSAT.intPtr, not from hModule, so that
 * pointer must hold the matching export before each call. CarregarBiblioteca loads the library
 * named by DLLName into hModule, the finalizer releases it, and every call's raw IntPtr result is
 * kept in pRet and returned unconverted.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;


namespace LorbeNix.Classes
{
    public class clsSAT_cdecl : ISATSAT, ISATModelo
    {
        /// <summary>
        /// Raw pointer returned by the most recent SAT_ call; each call overwrites it, so it
        /// reflects only the last operation made through this instance.
        /// </summary>
        private IntPtr pRet;
        private string m_assinaturaCNPJs = null;
        private string m_chave = null;
        private string m_codigoDeAtivacao = null;
        /// <summary>
        /// Passed only to AtivarSAT as its cUF argument; it stays 0 until assigned.
        /// </summary>
        private int m_cUFSAT;
        private string m_dadosCancelamento = null;
        private string m_dadosVenda = null;
        /// <summary>
        /// Path given to File.Exists and LoadLibrary; the constructor sets it to String.Empty, so
        /// nothing loads until a real path is assigned.
        /// </summary>
        private string m_DLLName = null;
        private string m_EMITCNPJ = null;
        /// <summary>
        /// Handle from LoadLibrary; IntPtr.Zero means nothing is loaded, and both
        /// CarregarBiblioteca and the finalizer test for that value.
        /// </summary>
        private IntPtr m_hModule;
        /// <summary>
        /// Sent as the first argument of every native call except DesligarSAT; no method here
        /// changes it, so the same value is reused until the caller assigns another.
        /// </summary>
        private int m_numeroSessao = 0;
        private string m_SHCNPJ = null;
        /// <summary>
        /// Passed only to AtivarSAT as its subComando argument; defaults to 0.
        /// </summary>
        private int m_subComando = 0;
        /// <summary>
        /// Each delegate below fixes one export's argument list; the Cdecl attribute tells the
        /// marshaler the caller cleans the stack, and every export returns its result as a raw
        /// pointer.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr AssociarAssinatura(
            int numeroSessao,
            string codigoDeAtivacao,
            string CNPJvalue,
            string assinaturaCNPJs);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr AtivarSAT(
            int numeroSessao,
            int subComando,
            string codigoDeAtivacao,
            string CNPJ,
            int cUF);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr AtualizarSoftwareSAT(
            int numeroSessao,
            string codigoDeAtivacao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr BloquearSAT(
            int numeroSessao,
            string codigoDeAtivacao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr CancelarUltimaVenda(
            int numeroSessao,
            string codigoDeAtivacao,
            string chave,
            string dadosCancelamento);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ComunicarCertificadoICPBRASIL(
            int numeroSessao,
            string codigoDeAtivacao,
            string certificado);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ConfigurarInterfaceDeRede(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosConfiguracao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ConsultarNumeroSessao(
            int numeroSessao,
            int cNumeroDeSessao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ConsultarSAT(
            int numeroSessao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ConsultarStatusOperacional(
            int numeroSessao,
            string codigoDeAtivacao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr DesbloquearSAT(
            int numeroSessao,
            string codigoDeAtivacao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr DesligarSAT();
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr EnviarDadosVenda(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosVenda);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr ExtrairLogs(
            int numeroSessao,
            string codigoDeAtivacao);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr TesteFimAFim(
            int numeroSessao,
            string codigoDeAtivacao,
            string dadosVenda);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate IntPtr TrocarCodigoDeAtivacao(
            int numeroSessao,
            string codigoDeAtivacao,
            int opcao,
            string novoCodigo,
            string confNovoCodigo);

        /// <summary>
        /// Most inputs are write-only properties over the m_ fields; only cUFSAT, subComando and
        /// hModule can be read back.
        /// </summary>
        public string assinaturaCNPJs
        {
            set
            {
                m_assinaturaCNPJs = value;
            }
        }
        public string chave
        {
            set
            {
                m_chave = value;
            }
        }
        public string codigoDeAtivacao
        {
            set
            {
                m_codigoDeAtivacao = value;
            }
        }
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
        public string dadosCancelamento
        {
            set
            {
                m_dadosCancelamento = value;
            }
        }
        public string dadosVenda
        {
            set
            {
                m_dadosVenda = value;
            }
        }
        public string DLLName
        {
            set
            {
                m_DLLName = value;
            }
        }
        public string EMITCNPJ
        {
            set
            {
                m_EMITCNPJ = value;
            }
        }
        public IntPtr hModule
        {
            get
            {
                return m_hModule;
            }
        }
        public int numeroSessao
        {
            set
            {
                m_numeroSessao = value;
            }
        }
        public int subComando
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
        public string SHCNPJ
        {
            set
            {
                m_SHCNPJ = value;
            }
        }
        /// <summary>
        /// Starts with no module held and an empty path, so CarregarBiblioteca returns false until
        /// DLLName is set to an existing file.
        /// </summary>
        public clsSAT_cdecl()
        {
            m_hModule = IntPtr.Zero;
            m_DLLName = String.Empty;
        }
        /// <summary>
        /// Releases the module through cppInterop.FreeLibrary if one is held; this runs only when
        /// the object is collected, so the library stays loaded while the instance is reachable.
        /// </summary>
        ~clsSAT_cdecl()
        {
            if (m_hModule != IntPtr.Zero)
            {
                cppInterop.FreeLibrary(m_hModule);
            }
            m_hModule = IntPtr.Zero;
        }
        /// <summary>
        /// Loads only when the file exists and no handle is held yet, so repeated calls keep the
        /// first handle. The result reports whether any handle is held: true after a successful
        /// load, and also on later calls even if the file has since gone; false when the path is
        /// missing or LoadLibrary returns IntPtr.Zero.
        /// </summary>
        public bool CarregarBiblioteca()
        {
            if (File.Exists(m_DLLName))
                if (m_hModule == IntPtr.Zero)
                    m_hModule = cppInterop.LoadLibrary(m_DLLName);
            return m_hModule != IntPtr.Zero;
        }
        public IntPtr SAT_AssociarAssinatura()
        {
            // clsSAT.intPtr must point at the AssociarAssinatura export here, because the delegate
            // type alone decides how the arguments are laid out for the native code.
            AssociarAssinatura function = (AssociarAssinatura)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AssociarAssinatura));
            // The CNPJ argument is SHCNPJ directly followed by EMITCNPJ with no separator: "123"
            // and "456" give "123456". A null part adds nothing, since C# concatenation treats
            // null as empty.
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            m_SHCNPJ + m_EMITCNPJ,
                            m_assinaturaCNPJs);
            return pRet;
        }
        public IntPtr SAT_AtualizarSoftwareSAT()
        {
            AtualizarSoftwareSAT function = (AtualizarSoftwareSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AtualizarSoftwareSAT));
            pRet = function(
            m_numeroSessao,
            m_codigoDeAtivacao);
            return pRet;
        }
        public IntPtr SAT_AtivarSAT()
        {
            // Sends EMITCNPJ alone, unlike AssociarAssinatura, which prefixes SHCNPJ; subComando
            // and cUFSAT come from their properties and are 0 if never set.
            AtivarSAT function = (AtivarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(AtivarSAT));
            pRet = function(
                            m_numeroSessao,
                            m_subComando,
                            m_codigoDeAtivacao,
                            m_EMITCNPJ,
                            m_cUFSAT);
            return pRet;
        }
        public IntPtr SAT_BloquearSAT()
        {
            BloquearSAT function = (BloquearSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(BloquearSAT));
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao);
            return pRet;
        }
        public IntPtr SAT_CancelarUltimaVenda()
        {
            CancelarUltimaVenda function = (CancelarUltimaVenda)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(CancelarUltimaVenda));
            // chave and dadosCancelamento stay null until assigned, and a null string reaches the
            // native side as a null pointer.
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            m_chave,
                            m_dadosCancelamento);
            return pRet;
        }
        public IntPtr SAT_ComunicarCertificadoICPBRASIL()
        {
            // The certificado argument is taken from the assinaturaCNPJs property, so that
            // property has to hold the certificate text before this call.
            ComunicarCertificadoICPBRASIL function = (ComunicarCertificadoICPBRASIL)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ComunicarCertificadoICPBRASIL));
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            m_assinaturaCNPJs);
            return pRet;
        }
        public IntPtr SAT_ConfigurarInterfaceDeRede()
        {
            ConfigurarInterfaceDeRede function = (ConfigurarInterfaceDeRede)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConfigurarInterfaceDeRede));
            // The configuration argument is an empty literal, so no property set on this object
            // reaches this native call beyond session and activation code.
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            "");
            return pRet;
        }
        public IntPtr SAT_ConsultarNumeroSessao()
        {
            ConsultarNumeroSessao function = (ConsultarNumeroSessao)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarNumeroSessao));
            // cNumeroDeSessao is always passed as 0 here, not taken from any property.
            pRet = function(
                            m_numeroSessao,
                            0);
            return pRet;
        }
        public IntPtr SAT_ConsultarSAT()
        {
            ConsultarSAT function = (ConsultarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarSAT));
            pRet = function(m_numeroSessao);
            return pRet;
        }
        public IntPtr SAT_ConsultarStatusOperacional()
        {
            ConsultarStatusOperacional function = (ConsultarStatusOperacional)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ConsultarStatusOperacional));
            pRet = function(m_numeroSessao, m_codigoDeAtivacao);
            return pRet;
        }
        public IntPtr SAT_DesligarSAT()
        {
            // This export takes no arguments, so no property needs to be set before calling it.
            DesligarSAT function = (DesligarSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(DesligarSAT));
            pRet = function();
            return pRet;
        }
        public IntPtr SAT_DesbloquearSAT()
        {
            DesbloquearSAT function = (DesbloquearSAT)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(DesbloquearSAT));
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao);
            return pRet;
        }

        public IntPtr SAT_EnviarDadosVenda()
        {
            EnviarDadosVenda function = (EnviarDadosVenda)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(EnviarDadosVenda));
            // Sends the dadosVenda text; SAT_TesteFimAFim reads the same field, so one assignment
            // serves both calls.
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            m_dadosVenda);
            return pRet;
        }
        public IntPtr SAT_ExtrairLogs()
        {
            ExtrairLogs function = (ExtrairLogs)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(ExtrairLogs));
            pRet = function(m_numeroSessao, m_codigoDeAtivacao);
            return pRet;
        }
        public IntPtr SAT_TesteFimAFim()
        {
            TesteFimAFim function = (TesteFimAFim)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(TesteFimAFim));
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            m_dadosVenda);
            return pRet;
        }

        public IntPtr SAT_TrocarCodigoDeAtivacao()
        {
            TrocarCodigoDeAtivacao function = (TrocarCodigoDeAtivacao)Marshal.GetDelegateForFunctionPointer(clsSAT.intPtr, typeof(TrocarCodigoDeAtivacao));
            // opcao is fixed at 0 and both new-code arguments are empty literals, so only the
            // session number and activation code vary between calls.
            pRet = function(
                            m_numeroSessao,
                            m_codigoDeAtivacao,
                            0,
                            "",
                            "");

            return pRet;
        }
    }
}
