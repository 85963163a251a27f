using System;

namespace LorbeNix.Classes
{
    /// <summary>
    /// What a caller of the SAT facade (clsSAT) uses: the call model and method to run, Executar,
    /// and the helpers that turn the settings' text into the enums.
    /// </summary>
    public interface ISAT
    {
        clsSAT.eMetodos Metodos { get; set; }
        clsSAT.eModeloDll ModeloDll { get; set; }
        bool Executar();
        void IniciarClasse();
        bool MontarNomeXML(string sPrefixo);
        int StrEnumTipoCertificadosToInt(string sStr);
        clsSAT.eindRatISSQN StrToEnumindRatISSQN(string sString);
        clsSAT.eMetodos StrToEnumMetodos(string sMetodos);
        clsSAT.eModeloDll StrToEnumModeloDll(string sModeloDll);
    }

    /// <summary>
    /// The values handed to the device library, common to the facade and the call-model wrappers.
    /// </summary>
    public interface ISATSAT
    {
        string assinaturaCNPJs { set; }
        string chave { set; }
        string codigoDeAtivacao { set; }
        int cUFSAT { get; set; }
        string dadosCancelamento { set; }
        string dadosVenda { set; }
        string DLLName { set; }
        IntPtr hModule { get; }
        int numeroSessao { set; }
    }

    /// <summary>
    /// A call model (cdecl or stdcall) of the device library: it loads the library and calls each
    /// of its functions, returning the reply pointer.
    /// </summary>
    public interface ISATModelo
    {
        string EMITCNPJ { set; }
        string SHCNPJ { set; }
        int subComando { get; set; }
        bool CarregarBiblioteca();
        IntPtr SAT_AssociarAssinatura();
        IntPtr SAT_AtivarSAT();
        IntPtr SAT_AtualizarSoftwareSAT();
        IntPtr SAT_BloquearSAT();
        IntPtr SAT_CancelarUltimaVenda();
        IntPtr SAT_ComunicarCertificadoICPBRASIL();
        IntPtr SAT_ConfigurarInterfaceDeRede();
        IntPtr SAT_ConsultarNumeroSessao();
        IntPtr SAT_ConsultarSAT();
        IntPtr SAT_ConsultarStatusOperacional();
        IntPtr SAT_DesbloquearSAT();
        IntPtr SAT_DesligarSAT();
        IntPtr SAT_EnviarDadosVenda();
        IntPtr SAT_ExtrairLogs();
        IntPtr SAT_TesteFimAFim();
        IntPtr SAT_TrocarCodigoDeAtivacao();
    }
}
