/*
 * Drives a receipt printer through a serial port. Executar first turns Porta into a port name and
 * opens the port. It then runs the action picked by QualFuncao: opening the cash drawer, printing
 * a SAT receipt read from XML, or printing the free-text lines in asTexto. It records the outcome
 * through clsPublicas.AtualizarRetorno and closes the port in all cases where it was opened.
 * Receipt and free-text printing send each line as a string through EnviarCMD, then feed blank
 * lines and cut the paper. Codigo and Mensagem read back the shared clsRetorno state.
 */
using clsSATImprime.Classes;
using System;
using System.IO;
using System.IO.Ports;


namespace clsSATImprime.PRIRIRO
{
    internal class clsBemaESCPOS
    {
        #region "Variaveis"

        /// <summary>
        /// The single port object used by every write. Executar opens it and closes it again, so
        /// the private print methods only work while Executar is running.
        /// </summary>
        SerialPort          oCOM;
        const   int         cstImpressoraOk                     = 1;
        const   int         cstImpressoraEr                     = 0;

        /// <summary>
        /// Library handle that Dispose(true) frees when it is nonzero, then clears so that it is
        /// not freed twice.
        /// </summary>
        public  IntPtr      hModule;

        /// <summary>
        /// Lines for the TextoLivre action. addImp appends to it, and an entry equal to
        /// "&lt;gui&gt;&lt;/gui&gt;" (any case) triggers a paper cut in place of printing.
        /// </summary>
        public  string[]    asTexto;

        #endregion

        #region "Propriedades"

        public string assinaturaQRCODEVenda 
        {
            get; 
            set;
        }

        public string ChavedeAcesso 
        {
            get; 
            set;
        }

        /// <summary>
        /// Reads the shared clsRetorno, so it shows whatever AtualizarRetorno last stored, not only
        /// this instance's result.
        /// </summary>
        public string Codigo 
        { 
            get 
            { 
                return clsRetorno.Codigo; 
            } 
        }

        public string DadosAdicionaisCfg
        {
            get; 
            set;
        }

        public string DLLName 
        {
            get; 
            set;
        }

        public clsPublicas.eTipoImpressora Impressora 
        {
            get; 
            set;
        }

        public clsPublicas.eQualFuncao QualFuncao 
        {
            get;
            set; 
        }

        public string Mensagem 
        { 
            get { return clsRetorno.Mensagem; } 
        }
        
        /// <summary>
        /// Executar rewrites this value: an empty value or "usb" becomes "USB", and anything else
        /// gets a "COM" prefix, e.g. "3" becomes "COM3".
        /// </summary>
        public string Porta 
        {
            get;  
            set; 
        }

        public string PortaCfg 
        {
            get; 
            set;
        }
        public string QrCode 
        {
            get; 
            set;
        }

        public string RetornoImpressora
        {
            get;
            set;
        }

        public string EnvironmentType
        {
            get; 
            set;
        }

        public string tpExtrato
        {
            get;
            set;
        }

        /// <summary>
        /// A value of 1 selects the second cut command in AcionarGuilhotina; every other value,
        /// including 0, selects the first.
        /// </summary>
        public int tpAcionarGuilhotina
        { 
            get;
            set; 
        }

        public clsPublicas.eTamanho Tamanho 
        {
            get;
            set;
        }
        public string Xml 
        {
            get; 
            set; 
        }

        public string XmlFile 
        {
            get; 
            set; 
        }

        /// <summary>
        /// Only 'V' and 'C' make ImprimirDanfeSAT print; any other value makes it return false.
        /// </summary>
        public char XmlTipo 
        {
            get;
            set;
        }

        /// <summary>
        /// Not assigned anywhere else in this class, so both error reports in Executar carry
        /// -999999 as their code.
        /// </summary>
        private int iRetImpressora = -999999; 
        
        #endregion

        #region "Construtor"

        public clsBemaESCPOS()
        {
            // Sets the status to "-1" before any printing is attempted.
            clsPublicas.AtualizarRetorno("-1", "Create PRIRIRO", "");
            oCOM            = new SerialPort();
            // ISO-8859-1 writes each character below 256 as that byte (drawer command 0x8C, accents).
            oCOM.Encoding   = System.Text.Encoding.GetEncoding(28591);
            // Default library path built from the Windows system directory.
            DLLName         = Path.Combine(Environment.SystemDirectory, "MP2032.dll");
            XmlTipo         = 'V';
            RetornoImpressora = string.Empty;
        }

        /// <summary>
        /// The finalizer passes false, which only sets the disposed flag; the library is freed only
        /// through the public Dispose.
        /// </summary>
        ~clsBemaESCPOS()
        {
            Dispose(false);
        }

        #endregion

        #region "Libera objetos das classes"

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private bool disposed = false;

        protected virtual void Dispose(bool disposing)
        {
            // Makes repeated Dispose calls do nothing.
            if (disposed)
                return;

            if (disposing)
            {
                //liberar a DLL
                if (hModule != IntPtr.Zero)
                    cppInterop.FreeLibrary(hModule);
                hModule = IntPtr.Zero;
            }

            disposed = true;
        }

        #endregion

        #region "Public Methods"

        /// <summary>
        /// Método principal para executar a rotina de impressão – Gaveta / DANFE 
        /// Parametros: Documento XML 
        /// Valor de retorno: Exito (por padrão será true, caso ocorra erro, este método deverá retornar false e o erro poderá ser pesquisado na variável geral “Erro”.
        /// </summary>
        public bool Executar()
        {
            bool bRetorno  = false;
            // Never set to false, so every failed action is reported as a printer error.
            bool bFlag     = true;
            // Tracks whether the port was opened, so that finally closes it only after a
            // successful open.
            bool bCanalAbertoOK    = false;

            clsPublicas.AtualizarRetorno("-1", "PRIRIRO.Imprimir (%1)", "INICIO");

            try
            {
                if (string.IsNullOrEmpty(Porta) || Porta.Equals("usb", StringComparison.InvariantCultureIgnoreCase))
                    Porta = "USB";
                else
                    Porta = "COM" + Porta;

                if (AbrirPorta(Porta))
                {
                    bCanalAbertoOK = true;
                    switch (QualFuncao)
                    {
                        case clsPublicas.eQualFuncao.AcionarGaveta:
                            bRetorno = AcionarGaveta();
                            break;

                        // Takes no action, and bRetorno stays false.
                        case clsPublicas.eQualFuncao.DanfeNFCe:
                            break;

                        case clsPublicas.eQualFuncao.DanfeSAT:
                            bRetorno = ImprimirDanfeSAT(XmlTipo, !string.IsNullOrEmpty(XmlFile) ? XmlFile : Xml);
                            break;

                        case clsPublicas.eQualFuncao.StatusGaveta:
                            bRetorno = StatusGaveta();
                            break;

                        case clsPublicas.eQualFuncao.TextoLivre:
                            // A null asTexto counts as success and nothing is sent.
                            if (asTexto != null)
                                bRetorno = ImprimirTextoLivre();
                            else
                                bRetorno = true;
                            break;

                        default:
                            break;
                    }

                    if(!bRetorno)
                    {
                        if(bFlag)
                            clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), "Erro Retornado Pela Impressora", "");
                    }
                    else
                        clsPublicas.AtualizarRetorno(cstImpressoraOk.ToString(), "Comando Executado com Sucesso", "");
                }
                else
                {
                    clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), "Erro no Canal de Comunicacao Com a Impressora", "");
                }
            }
            catch (Exception ex)
            {
                // PadRight to 200 characters keeps Substring from throwing on short messages; Trim
                // then removes the padding.
                clsPublicas.AtualizarRetorno("999999","PRIRIRO.Imprimir: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());
            }          
            finally
            {
                if (bCanalAbertoOK)
                    FecharPorta();
            }

            return bRetorno;
        }

        #endregion


        #region "Private methods"

        /// <summary>
        /// Calls Open in a tight loop until the port is open or 5000 ms have passed. Exceptions
        /// from Open are swallowed so each failure just retries. The result is the final IsOpen
        /// state.
        /// </summary>
        private  bool AbrirPorta(string sPorta)
        {
            DateTime iTempoInicio = DateTime.Now;
            oCOM.PortName = sPorta;
            while (oCOM.IsOpen == false)
            {
                if (DateTime.Now.Subtract(iTempoInicio).TotalMilliseconds > 5000)
                {
                    break;
                }

                try
                {
                    oCOM.Open();
                }
                catch (Exception)
                {
                }
            }
            return (oCOM.IsOpen);
        }

        /// <summary>
        /// Grows asTexto by one slot per call, creating it when it is null. For example, with 3
        /// lines the array becomes length 4 and sTexto goes to index 3.
        /// </summary>
        private  void addImp(object oIMP, string sTexto)
        {
            int li_item = 1;

            if (asTexto != null)
            {
                li_item = asTexto.Length + 1;
            }
            Array.Resize(ref asTexto, li_item);
            asTexto[(asTexto.Length - 1)] = sTexto;
        }

        /// <summary>
        /// Of the arrays built here, only bCmd4 is written to the port. Exceptions leave the result
        /// false.
        /// </summary>
        private bool AcionarGaveta()
        {
            bool bResult = false;
            char[] bCmd1 = { (char)0x1B, (char)0x77};
            char[] bCmd2 = { (char)0x1D, (char)0xf9, (char)0x20, (char)0x00, (char)0x1b, (char)0x74, (char)0x08, 
                               (char)0x1B, (char)0x76, (char)0x8C};
            char[] bCmd3 = { (char)0x1b, (char)0x70, (char)0x00, (char)0x0A, (char)0x64 };
            char[] bCmd4 = { (char)0x1b, (char)0x76, (char)0x8C};
            try
            {
                bResult = EnviarCMD(new string(bCmd4));
            }
            catch (Exception)
            {
            }
            return bResult;
        }

        private bool AcionarGuilhotina()
        {
            bool bResult = false;
            char[] bCmd1 = { (char)0x1B, (char)0x6D }; // acoplada ou fora do equipamento
            char[] bCmd2 = { (char)0x1B, (char)0x77 }; // saida frontal

            try
            {
                // The char arrays become strings and are then encoded as ISO-8859-1 by the port.
                bResult = EnviarCMD(((tpAcionarGuilhotina == 1)? new string(bCmd2) : new string(bCmd1)));
            }
            catch (Exception)
            {
                
            }
            
            return bResult;
        }

        /// <summary>
        /// Returns true once Write returns. Any exception, such as a closed port or a timeout,
        /// gives false instead of propagating.
        /// </summary>
        private  bool EnviarCMD(string sCMD)
        {
            bool bResultado = false;
            try
            {
                oCOM.Write(sCMD);
                bResultado = true;
            }
            catch (Exception)
            {
            }
            return bResultado;
        }
        
        /// <summary>
        /// Método FecharPorta
        /// Responsável por Fechar a porta de comunicação aberta com a impressora
        /// </summary>
        /// <returns></returns>
        private  bool FecharPorta()
        {
            // Exceptions from Close become a false result, which Executar ignores.
            try
            {
                if(oCOM != null)
                    oCOM.Close();
                return true;
            }
            catch( Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Parses the XML with clsLerXML and prints its asTexto lines. sStr is always given as
        /// XmlFile and is also given as XmlStr when the XmlFile property is empty, which is when
        /// Executar passed the Xml text. If Ler fails, nothing is printed and the result is false.
        /// </summary>
        private bool ImprimirDanfeSAT(char cFuncao, string sStr) 
        {
            bool bResult = false;
            string sMSGPrn = string.Empty;
            int iCrLn = 7;

            if (cFuncao == 'V' || cFuncao =='C')
            {
                clsLerXML oLerXml = new clsLerXML();
                oLerXml.XmlFile = sStr;
                if (string.IsNullOrEmpty(XmlFile)) oLerXml.XmlStr = sStr;
                oLerXml.tpExtrato = tpExtrato;
                if (oLerXml.Ler())
                {
                    bResult = true;
                    for (int i = 0; i < oLerXml.asTexto.Length; i++)
                    {
                        // Trailing spaces are trimmed and a line feed is added, so each array
                        // entry prints as one line.
                        sMSGPrn = oLerXml.asTexto[i].TrimEnd(new char[] { ' ' }) + '\n';
                        bResult = EnviarCMD(sMSGPrn);
                        // The first failed write stops the loop, and the && checks below then skip
                        // the feeds and the cut.
                        if (!bResult)
                        {
                            break;
                        }
                    }
                    if (bResult)
                    {
                        // Seven line feeds move the printed text past the cutter. The
                        // short-circuit && stops sending after the first failed feed.
                        for (int iln = 1; iln <= iCrLn; iln++)
                            bResult = bResult && EnviarCMD('\n'.ToString());
                    }
                    // Cuts only when all earlier writes succeeded.
                    bResult = bResult && AcionarGuilhotina();
                }
                oLerXml = null;
            }
            return bResult;
        }

        /// <summary>
        /// Sends each asTexto entry followed by a line feed, or cuts when the entry is the
        /// "&lt;gui&gt;&lt;/gui&gt;" marker. It then feeds iLinhas blank lines and cuts once more.
        /// It stops at the first failure, and a null array gives false.
        /// </summary>
        private bool ImprimirTextoLivre(int iLinhas = 7)
        {
            bool bResult = false;
            string sMSGPrn = string.Empty;
            string sMSGLin = '\n'.ToString();
            if (asTexto != null)
            {
                bResult = true;
                for (int i = 0; i < asTexto.Length; i++)
                {
                    sMSGPrn = asTexto[i];
                    if (sMSGPrn.Equals("<gui></gui>", StringComparison.InvariantCultureIgnoreCase))
                        bResult = AcionarGuilhotina();
                    else
                        bResult = EnviarCMD(sMSGPrn + sMSGLin);
                    if (!bResult)
                    {
                        break;
                    }
                }
                if (bResult)
                {
                    sMSGPrn = string.Empty;
                    for (int iln = 1; iln <= iLinhas; iln++)
                        bResult = bResult && EnviarCMD(sMSGLin);
                }
                // Like the receipt path, the final cut depends on every earlier write succeeding.
                bResult = bResult && AcionarGuilhotina();
            }
            return bResult;
        }

        /// <summary>
        /// Returns false without touching the port, so Executar reports StatusGaveta as an error.
        /// </summary>
        private bool StatusGaveta()
        {
            bool bRetorno = false;

            return bRetorno;
        }
        #endregion
    }
}
