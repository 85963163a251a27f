/*
 * Drives a receipt printer through the shared CIDPrinter object. Executar normalizes Porta, opens
 * the connection, dispatches on QualFuncao to a drawer, drawer-status, SAT receipt or free-text
 * routine, records a result code and message through clsPublicas.AtualizarRetorno, and closes the
 * connection in a finally block. Each printer helper clears iRetImpressora, makes one library call
 * and reports the exception message on failure. For receipts, clsLerXML turns the XML into tagged
 * lines in asTexto, which ImprimirTextoLivre walks, mapping tags to formatting, alignment,
 * barcodes and cuts. Free text instead goes out unformatted in large chunks.
 */
using System;
using System.Linq;
using System.Text;
using CIDPrinter;
using clsSATImprime.Classes;

namespace clsSATImprime.PrintiD
{
    public class clsPrintiD
    {

        /// <summary>
        /// Executar writes these as text, "1" after success and "0" after a printer failure that
        /// left the start code in place.
        /// </summary>
        private const int cstImpressoraOk = 1;
        private const int cstImpressoraEr = 0;

        /// <summary>
        /// Holds the outcome of the last printer call. Each helper sets it to 0 before the call and
        /// to 1 only after success.
        /// </summary>
        private int iRetImpressora = -999999;

        /// <summary>
        /// Lets Dispose(bool) run its body once; a second Dispose or the finalizer after Dispose
        /// returns at once.
        /// </summary>
        private bool disposed = false;

        //comandos de texto
        private char[] cCmdImpZera = { (char)(0x1B), (char)(0x40), (char)(0x1D), (char)(0xF9), (char)(0x20), (char)(48) };

        //Ativar para Bema Auto Cut
        private char[] cCmdAtivarBemaPos = { (char)(0x1D), (char)(0xF9), (char)(0x20), (char)(0x00), (char)(0x1B), (char)(0x74), (char)(0x08) };

        //Alinhado a esquerda
        private char[] cCmdAlinhadoEsquerda = { (char)(0x1B), (char)(0x61), (char)(48) };

        //Alinhado ao centro
        private char[] cCmdAlinhadoCentro = { (char)(0x1B), (char)(0x61), (char)(49) };

        //Alinhado a direita
        private char[] cCmdAlinhadoDireita = { (char)(0x1B), (char)(0x61), (char)(50) };

        //Numero de colunas po Linha
        private int iColunas = 48;

        //Numero de colunas em letras
        private int iColunasComprimidos = 64;
        /// <summary>
        /// Used in place of iColunas when a line with the ajustar tag also carries the bold tag.
        /// The normal and compressed widths are also handed to clsLerXML so the receipt lines it
        /// builds fit the paper.
        /// </summary>
        private int iColunasBold = 44;


        #region Propriedades Publicas

        /// <summary>
        /// Static, so every instance shares this one printer object and its Iniciar/Finalizar
        /// state, and it is created when the class is first used.
        /// </summary>
        public static CIDPrinter.ICIDPrint cidPrinter = new CIDPrinter.CIDPrintiD();

        public string ChavedeAcesso { get; set; }

        /// <summary>
        /// Not stored here: both this and Mensagem read clsRetorno, so they show whatever the last
        /// AtualizarRetorno call in Executar or a helper left there.
        /// </summary>
        public string Codigo
        {
            get { return clsRetorno.Codigo; }
        }

        /// <summary>
        /// Read only by AcionarGaveta: the part before the first ';' is split on '-', and a second
        /// piece of "C2" switches the drawer to pin 5.
        /// </summary>
        public string DadosAdicionaisCfg { get; set; }

        public string DLLName { get; set; }

        public clsPublicas.eTipoImpressora Impressora { get; set; }

        public clsPublicas.eQualFuncao QualFuncao { get; set; }

        public string Mensagem
        {
            get { return clsRetorno.Mensagem; }
        }

        /// <summary>
        /// Executar rewrites this in place before opening: empty or "usb" in any case becomes
        /// "USB", any other value gets "COM" in front, so "3" becomes "COM3".
        /// </summary>
        public string Porta { get; set; }

        public string PortaCfg { get; set; }

        /// <summary>
        /// Set by StatusGaveta to "0" or "1"; callers read the drawer state here after Executar
        /// returns true.
        /// </summary>
        public string RetornoImpressora { get; set; }

        /// <summary>
        /// 1 asks for a total cut; any other value, including the default 0, gives a partial cut.
        /// </summary>
        public int tpAcionarGuilhotina { get; set; }

        public string AmbientType { get; set; }

        public string tpExtrato { get; set; }

        public clsPublicas.eTamanho Tamanho { get; set; }

        public string TipoTextoLivre { get; set; }

        /// <summary>
        /// Used for receipts only when XmlFile is empty; then its content goes to clsLerXML as both
        /// XmlFile and XmlStr.
        /// </summary>
        public string Xml { get; set; }

        public string XmlFile { get; set; }

        /// <summary>
        /// Only 'V' and 'C' lead to a printed receipt; any other value makes ImprimirDanfeSAT
        /// return false, and Executar then reports the generic printer error.
        /// </summary>
        public char XmlTipo { get; set; }

        /// <summary>
        /// Tagged lines to print. The receipt path replaces it with the lines from clsLerXML, and
        /// addImp grows it by one entry per call. For free text, null means success with nothing
        /// sent.
        /// </summary>
        public string[] asTexto;

        public string QrCode { get; set; }

        public string assinaturaQRCODEVenda { get; set; }
        #endregion

        /// <summary>
        /// The finalizer only marks the object disposed; it releases nothing and does not close the
        /// printer.
        /// </summary>
        ~clsPrintiD()
        {
            Dispose(false);
        }

        /// <summary>
        /// Defaults to free-text type "1", receipt type 'V' and an empty printer reply, so
        /// StatusGaveta's reply starts empty rather than null.
        /// </summary>
        public clsPrintiD()
        {
            TipoTextoLivre = "1";
            XmlTipo = 'V';
            RetornoImpressora = string.Empty;
        }

        /// <summary>
        /// Standard dispose pattern: after Dispose(true) the finalizer is suppressed, so the object
        /// is not finalized again.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposed)
                return;

            if (disposing)
            {
                try
                {
                }
                catch (Exception)
                {
                }
            }

            disposed = true;
        }

        #region Metodos Principais
        /// <summary>
        /// Executar o comando informado nas propriedades
        /// </summary>
        /// <returns></returns>
        public bool Executar()
        {
            bool bret = false;
            bool bOpenPorta = false;

            // Stores the start code "-1". The check after the switch relies on it to tell whether
            // a helper has already written its own error.
            clsPublicas.AtualizarRetorno("-1", "PRINTID.Imprimir (%1)", "INICIO");
            try
            {
                if (string.IsNullOrEmpty(Porta) || Porta.Equals("usb", StringComparison.InvariantCultureIgnoreCase))
                    Porta = "USB";
                else
                {
                    Porta = "COM" + Porta;
                }
                
                // Only PrintiD is handled. Any other printer writes -500005 and leaves bret false;
                // since the code is no longer "-1", that message survives.
                switch (Impressora)
                {
                    case clsPublicas.eTipoImpressora.PrintiD:
                        // If opening fails, AbrirPorta has already written code "0" with the
                        // exception text, so Executar keeps that message and skips closing.
                        if (AbrirPorta())
                        {
                            bOpenPorta = true;

                            // A QualFuncao value without a case here leaves bret false with the
                            // start code intact, so the result becomes the generic printer error.
                            switch (QualFuncao)
                            {
                                case clsPublicas.eQualFuncao.AcionarGaveta:
                                    bret = AcionarGaveta();
                                    break;

                                case clsPublicas.eQualFuncao.DanfeSAT:
                                    // A file name in XmlFile takes precedence over inline XML in
                                    // Xml.
                                    bret = ImprimirDanfeSAT(XmlTipo, ((!string.IsNullOrEmpty(XmlFile)) ? XmlFile : Xml));
                                    break;

                                case clsPublicas.eQualFuncao.StatusGaveta:
                                    bret = StatusGaveta();
                                    break;

                                 case clsPublicas.eQualFuncao.TextoLivre:
                                    if (asTexto != null)
                                    {
                                        // Sends asTexto unformatted, so tags other than the cut
                                        // line are printed as they stand.
                                        bret = ImprimirTextoLivreTX(2);
                                    }
                                    else
                                        bret = true; // nada para imprimir (apenas que nao está erro 

                                    break;
                            }
                        }
                        break;

                    default:
                        clsPublicas.AtualizarRetorno("-500005", "Impressora: Em Desenvolvimento", "");
                        break;
                }
                
                if (!bret)
                {
                    // The generic text is written only while the start code is still there, so a
                    // message set by a failing helper is kept.
                    if (clsRetorno.Codigo == "-1")
                        clsPublicas.AtualizarRetorno(cstImpressoraEr.ToString(), "Erro Retornado Pela Impressora", "");
                }
                else
                    clsPublicas.AtualizarRetorno(cstImpressoraOk.ToString(), "Comando Executado com Sucesso", "");
            }
            catch (Exception e)
            {
                // PadRight(200) makes Substring safe for short messages and Trim removes the
                // padding again, so "Timeout" stays "Timeout" while a 300-character message is cut
                // to 200.
                clsPublicas.AtualizarRetorno("999999", "PRINTID.Imprimir: %1", e.Message.PadRight(200).Substring(0, 200).Trim());
            }
            finally
            {
                // Closes only a connection this call opened, even when a helper threw.
                if (bOpenPorta)
                    FecharPorta();
            }
            return bret;
        }

        #endregion

        #region Metodos Privados Internos


        /// <summary>
        /// Faz Abertura da conexão com a impressora
        /// </summary>
        /// <returns></returns>
        private bool AbrirPorta()
        {
            // On failure the reported code is "0" with the library's exception message.
            iRetImpressora = 0;
            try
            {
                cidPrinter.Iniciar();
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }
             
            return (iRetImpressora == 1);

        }


        /// <summary>
        /// Appends sTexto as a new last line of asTexto, creating a one-line array when it is null;
        /// with 3 lines, the array is resized to 4 and the text lands at index 3.
        /// </summary>
        private void addImp(object oIMP, string sTexto)
        {
            int iCont = 1;
            if (asTexto != null)
            {
                iCont = asTexto.Length + 1;
            }
            Array.Resize<string>(ref(asTexto), iCont);
            asTexto[(asTexto.Length - 1)] = sTexto;
        }

        /// <summary>
        /// Comando para acionar Gaveta
        /// </summary>
        /// <returns></returns>
        private bool AcionarGaveta()
        {
            // Picks the drawer pin from DadosAdicionaisCfg, defaulting to pin 2, then opens the
            // drawer through the library.
            string[] sConfig;
            char[] cComandoGaveta = { (char)0x1B, 'p', (char)0, (char)0x0A, 'd' };
            char[] cComandoGavetaBemaPos = { (char)0x1D, (char)249, (char)' ', (char)0, (char)0x1B, (char)116, (char)8, (char)0x1B, (char)0x76, (char)0x8C };
            char[] cComandoGavetaC3 = { (char)0x1B, (char)0x76, (char)0x8C };

            string sComando = new string(cComandoGaveta);
            PinoGaveta oPosPin = PinoGaveta.Pino2;

            //Inicializar 
            iRetImpressora = 0;
            try
            {
                //verificar se tem par de configuracao
                if (!string.IsNullOrEmpty(DadosAdicionaisCfg))
                {
                    // Example: "x-C2;y" gives "x-C2", which splits into "x" and "C2"; the first
                    // piece must be non-empty and the second selects the variant. Anything else
                    // keeps the defaults.
                    sConfig = DadosAdicionaisCfg.Split(';');

                    if (sConfig != null && sConfig.Count() >= 1)
                    {
                        if (sConfig[0] != string.Empty)
                        {
                            sConfig = sConfig[0].Split('-');
                            if (sConfig != null && sConfig.Count() >= 2)
                            {
                                if (sConfig[0] != string.Empty)
                                {
                                    if (sConfig[1] == "C2")
                                    {
                                        sComando = new string(cComandoGavetaBemaPos);
                                        oPosPin = PinoGaveta.Pino5;
                                    }
                                    else if (sConfig[1] == "C3")
                                    {
                                        sComando = new string(cComandoGavetaC3);

                                    }

                                }
                            }
                        }
                    }

                }
                // The call receives the chosen pin and the fixed arguments 200 and 250; sComando
                // is not passed to it.
                cidPrinter.AbrirGaveta(oPosPin, 200, 250);   //envia comados formatado para abrir gaveta

                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }


        /// <summary>
        /// Comando para acionar Guilhotina
        /// </summary>
        /// <returns></returns>
        private bool AcionarGuilhotina()
        {
            iRetImpressora = 0;
            try
            {
                // tpAcionarGuilhotina picks the cut type; this runs after free text, after cut-tag
                // lines and at the end of receipts.
                cidPrinter.AtivarGuilhotina(tpAcionarGuilhotina == 1 ? TipoCorte.Total : TipoCorte.Parcial);
                iRetImpressora = 1;
             }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        /// <summary>
        /// Comando de Texto
        /// </summary>
        /// <param name="sComando"></param>
        /// <returns></returns>
        private bool ComandoTXExecutar(string sComando)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                // Encoding.Unicode is UTF-16 little-endian, so each character of sComando becomes
                // two bytes.
                cidPrinter.EnviarComando(System.Text.Encoding.Unicode.GetBytes(sComando));

                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        /// <summary>
        /// Ajustar Barras Padrão
        /// </summary>
        /// <returns></returns>
        private bool ConfigurarBarras()
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                // Fixed barcode settings, applied again before every CODE128 barcode that
                // ImprimirTextoLivre prints.
                cidPrinter.ConfigurarCodigoDeBarras(50, 2, PosicaoCaracteresBarras.Acima);
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        /// <summary>
        /// Altera Espaçamento Entre Linhas
        /// </summary>
        /// <returns></returns>
        private bool EspacoEntreLinhas(int iEspacamento)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {

                // The cast keeps only the low eight bits, so a value of 270 would go out as 14;
                // ImprimirTextoLivre passes 14 itself.
                byte[] espaco = { 27, 51, (byte)iEspacamento}; 

                cidPrinter.EnviarComando(espaco);
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }


        /// <summary>
        /// Faz Fechamento a Conexão com a impressora 
        /// Nao retorna erro por nao ser obrigatorio
        /// </summary>
        /// <returns></returns>
        private bool FecharPorta()
        {
            try
            {
                // Errors while closing are swallowed and the method always returns true, so
                // closing never changes Executar's result.
                cidPrinter.Finalizar();
            }
            catch (Exception)
            {
                //Nao retorna erro por nao ser necessario
            }

            return (true);
        }

        /// <summary>
        /// Imprime Barras CODE128
        /// </summary>
        /// <returns></returns>
        private bool ImprimeBarrasCODE128(string sCodigo)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                
                cidPrinter.ImprimirCodigoDeBarras(sCodigo, TipoCodigoBarras.CODE128);
                
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        /// <summary>
        /// Imprime QrCode
        /// </summary>
        /// <returns></returns>
        private bool ImprimeQrCode(string sCodigo)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                // QR codes are printed with fixed size, error-correction and model arguments; only
                // the content varies.
                cidPrinter.ImprimirCodigoQR(sCodigo, 4, QRCorrecaoErro.L, QRModelo.Modelo2);
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }


        /// <summary>
        /// Builds a clsLerXML with the column widths, lets it read the XML, and on success prints
        /// its lines with one trailing blank line and a cut.
        /// </summary>
        private bool ImprimirDanfeSAT(char cFuncao, string sStr)
        {
            bool bret = false;

            if (cFuncao == 'V' || cFuncao == 'C')
            {
                clsLerXML oLerXml = new clsLerXML();
                oLerXml.ColunasComprimido = iColunasComprimidos;
                oLerXml.ColunasNormal = iColunas;
                oLerXml.XmlFile = sStr;
                // sStr is always set as the file name. When XmlFile is empty, sStr holds inline
                // XML, so it is also set as the XML string.
                if (string.IsNullOrEmpty(XmlFile)) oLerXml.XmlStr = sStr;
                oLerXml.tpExtrato = tpExtrato;

                if (oLerXml.Ler())
                {
                    // Overwrites any free text the caller had placed in asTexto.
                    this.asTexto = oLerXml.asTexto;

                    bret = ImprimirTextoLivre(1, false);


                }
                oLerXml = null;
            }

            return bret;
        }


        /// <summary>
        /// Prints asTexto line by line with its tags applied, then adds iLinhas blank lines and a
        /// cut. It stops at the first failing printer call, and null asTexto returns false.
        /// </summary>
        private bool ImprimirTextoLivre(int iLinhas = 7, bool bNewLineInAll = false)
        {
            bool bret = false;

            if (asTexto != null)
            {

                bret = true;

                string sTexto = "";
                string sSubTexto = "";

                string[] asSplit;

                int[] aiTags = new int[5]; //ordem TAGs: [condensado 0] [italico 1] [sublinhado 2] [expandido 3] [negrito 4]
                int iColunasPad = 0;

                //aumentar espaco entre as linhas
                EspacoEntreLinhas(14);

                //indica que vamos sempre imprimir alinhamento a esquerda sempre iniciando daqui
                cidPrinter.AlinharEsquerda();
                // The format flags in aiTags carry over from line to line. Only the init tag
                // clears all of them, and only compressed has its own off tag, so a bold tag stays
                // in force until an init line.
                for (int i = 0; i < asTexto.Length; i++)
                {
                    sTexto = asTexto[i];

                    //removendo as tags
                    sSubTexto = clsPublicas.RemoverTodasTags(sTexto);

                    //tendo [i]nit indica inicializacao da impressora antes da execucao das TAGS
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_n))
                    {
                        // Runs before the other tag checks, so a line with both init and bold
                        // starts from cleared flags and then turns bold on.
                        aiTags[0] = 0;
                        aiTags[1] = 0;
                        aiTags[2] = 0;
                        aiTags[3] = 0;
                        aiTags[4] = 0;
                    }

                    //se tem TAG para Condensado
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_c))
                        aiTags[0] = 1;

                    // Checked after the compressed tag, so a line with both ends with compressed
                    // off.
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_fe))
                        aiTags[0] = 0;


                    //se tem TAG para Italico
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_i))
                        aiTags[1] = 1;

                    //se tem TAG para Sublinhado
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_s))
                        aiTags[2] = 1;

                    //se tem TAG para Expandido
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_e))
                        aiTags[3] = 1;

                    //se tem TAG para BOLD (negrito)
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_b))
                        aiTags[4] = 1;

                    //comandos de alinhamento na impressora 
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_ae))
                        cidPrinter.AlinharEsquerda();
                    else if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_ad))
                        cidPrinter.AlinharDireita();
                    else if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_ce))
                        cidPrinter.AlinharCentral();

                    // Uses the first character of the remaining text and asks PadCenter to fill an
                    // empty string to iColunas with it. If no text remains, the index throws and
                    // Executar reports code 999999.
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_replicate)) //parametro para replicar caractere
                        sSubTexto = clsPublicas.PadCenter(string.Empty, iColunas, sSubTexto[0]);

                    //ajustar texto alinhando em lados opostos
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_ajustar)) //parametro para Ajustar Texto 
                    {
                        // Only text containing '|' is rearranged; the width comes from tags on
                        // this line alone, not from the carried-over flags.
                        asSplit = sSubTexto.Split('|');
                        if (asSplit.Length > 1)
                        {
                            if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_c)) //condensada
                                iColunasPad = iColunasComprimidos;
                            else if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_b)) //negrito
                                iColunasPad = iColunasBold;
                            else //normal
                                iColunasPad = iColunas;

                            sSubTexto = asSplit[1];
                            // Example at 48 columns: "TOTAL|12,50" has a 5-character right part,
                            // so "TOTAL" is padded to 43 and the line totals 48. A left part
                            // longer than the padding width is not cut.
                            sSubTexto = asSplit[0].PadRight(iColunasPad - sSubTexto.Length, ' ') + sSubTexto;
                        }
                    }

                    //se tem para quebra de linha sozinho
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_l)) //PARA QUEBRA DE LINHA
                        sSubTexto += Environment.NewLine;

                    //se tem para code 128
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_code128))
                    {
                        // After the barcode, the text is replaced by a newline, so the code is not
                        // printed again as plain text.
                        bret = ConfigurarBarras();
                        bret = ImprimeBarrasCODE128(sSubTexto);
                        sSubTexto = Environment.NewLine;
                    }
                    else if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_qrcode)) //se tem para Code QRCode
                    {
                        bret = ImprimeQrCode(sSubTexto);
                        sSubTexto = Environment.NewLine;
                    }

                    // Adds a newline after every line, on top of any newline from the line-break
                    // tag.
                    if (bNewLineInAll)
                        sSubTexto += Environment.NewLine;

                    // Printed with the carried-over flags; lines left empty after removing tags
                    // send nothing.
                    if (!string.IsNullOrEmpty(sSubTexto))
                    {
                        //imprimir 
                        bret = ImprimirTexto(sSubTexto, aiTags[1], aiTags[2], aiTags[3], aiTags[4], aiTags[0]);
                    }

                    //comando guilhotina (aqui ele corta o papel)
                    if (clsPublicas.ContemTAG(sTexto, clsPublicas.TextTag.TAGi_gui))
                    {
                        // The cut comes after this line's text has been printed.
                        bret = AcionarGuilhotina();
                    }

                    // The first failing call ends the loop, so the trailing blank lines are
                    // skipped but the final cut is still attempted only if bret is true.
                    if (!bret)
                        break;
                }
                if (bret)
                {
                    //quebrar linhas no fim da impressao
                    sSubTexto = "";
                    // iLinhas is 1 for receipts, giving one newline. With 0 the string stays empty
                    // and no blank-line call is made; a final cut follows only if everything
                    // before succeeded.
                    for (int i = 1; i <= iLinhas; i++)
                        sSubTexto += Environment.NewLine;

                    if (sSubTexto != string.Empty)
                        bret = bret && ImprimirTexto(sSubTexto, 0, 0, 0, 0, 0);
                }
                //cortar 
                bret = bret && AcionarGuilhotina();
            }
            return bret;
        }

        /// <summary>
        /// Sends asTexto as raw text in batches. A line containing "&lt;gui&gt;&lt;/gui&gt;" is not
        /// printed; it flushes what has gathered and cuts. The iLinhas argument is not read.
        /// </summary>
        private bool ImprimirTextoLivreTX(int iLinhas = 7)
        {
            bool bret = false;

            bool bCortarGuilhotina = false;
            string sTexto = string.Empty;
            string sQuebra = Environment.NewLine;

            // Starts true, so with null asTexto nothing is printed and only the final cut decides
            // the result.
            bret = true;

            bool bInitGui = false;
            if (asTexto != null)
            {
                for (int i = 0; i < asTexto.Length; i++)
                {
                    // After the loop this holds the state of the last line, which decides whether
                    // a final cut is still needed.
                    bInitGui = (asTexto[i].IndexOf("<gui></gui>") != -1);

                    if (!bInitGui)
                        sTexto += asTexto[i] + sQuebra;

                    //vou mandar pra impresao
                    if ((sTexto.Length > 1899) || bInitGui)
                    {
                        // Batches flush once past 1899 characters. Lines of 100 characters plus a
                        // two-character newline reach 1938 after 19 lines and go out then.
                        bret = ImprimirTextoTX(sTexto);
                        sTexto = string.Empty;
                        if (!bret) break;
                    }
                    //executa uma guilhotina antes de continuar
                    if (bInitGui)
                        bret = bret && AcionarGuilhotina();
                }
            }
            // Sends whatever gathered after the last flush, unless an earlier step failed.
            if (!string.IsNullOrEmpty(sTexto))
                bret = bret && ImprimirTextoTX(sTexto);

            //só manda cortar quando a ultima linha nao acionou a guilhotina
            if (!bInitGui)
                bret = bret && AcionarGuilhotina();

            return bret;
        }

        /// <summary>
        /// Imprimir TEXTO com Formatação
        /// </summary>
        /// <param name="sTexto"></param>
        /// <param name="italico"></param>
        /// <param name="sublinhado"></param>
        /// <param name="expandido"></param>
        /// <param name="negrito"></param>
        /// <returns></returns>
        private bool ImprimirTexto(string sTexto, int italico = 0, int sublinhado = 0, int expandido = 0, int negrito = 0, int condensado = 0)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                // Each int flag counts as on only when it equals 1; any other value, such as 2,
                // prints without that format.
                cidPrinter.ImprimirFormatado(sTexto, italico == 1, sublinhado == 1, expandido == 1, negrito == 1, condensado == 1);

                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        /// <summary>
        /// Imprimir TEXTO sem formatacao
        /// </summary>
        /// <param name="sTexto"></param>
        /// <returns></returns>
        private bool ImprimirTextoTX(string sTexto)
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {
                // Sends the text as it stands, so any tags in it reach the paper as ordinary
                // characters.
                cidPrinter.Imprimir(sTexto);
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }

        
        /// <summary>
        /// Verifica Status Gaveta
        /// </summary>
        /// <returns></returns>
        private bool StatusGaveta()
        {
            //Inicializar 
            iRetImpressora = 0;
            try
            {

                CIDPrinter.StatusGaveta oR = cidPrinter.LerStatusGaveta();
                // Only BaixoAntesDeAbrir maps to "0"; every other status the library returns maps
                // to "1".
                RetornoImpressora = oR == CIDPrinter.StatusGaveta.BaixoAntesDeAbrir ? "0" : "1";
 
                iRetImpressora = 1;
            }
            catch (Exception e)
            {
                clsPublicas.AtualizarRetorno(iRetImpressora.ToString(), e.Message, "");
            }

            return (iRetImpressora == 1);
        }



        #endregion



    }
}
