/*
 * Runs one fiscal-device job described by a pipe-delimited text file. Executar creates or reuses
 * the clsSAT wrapper, then chains three stages. LerArquivo loads INI settings, parses each record
 * into oSAT's sale structures and into the printer settings and text lines held in oSATIMP, echoes
 * the records to the return buffer and deletes the file. Enviar either performs a local action
 * (printing, the cash drawer, transaction lookups) or calls the device method named by Funcao.
 * LerResposta tests the return code, saves the last transaction to the INI, prints the receipt and
 * appends return fields through clsPublicas. The helpers all read the oSAT, oSATIMP and Funcao
 * state set by earlier stages, so the stages must run in this order.
 */
using LorbeNix;
using System;
using System.Collections;
using System.IO;
using Auxiliares;
using clsSATImprime;
using System.Windows.Forms;

namespace DraraRen.Classes
{ 
    class clsSATSHP
    {
        /// <summary>
        /// INI section name used for every key that IniciarVariaveis and DadosUltimaTransacao read
        /// or write in clsPublicas.sIniIntL.
        /// </summary>
        private const string cstSecao = "SAT Geral";
    
        /// <summary>
        /// Device wrapper holding the parsed request (oDet, oEMIT, oDEST, oDetPrd, oDetPgt) and the
        /// device return (oRET). Every private method dereferences it, so they only work while
        /// Executar is running, after it has been created.
        /// </summary>
        clsSAT                  oSAT = null;
        /// <summary>
        /// Printer settings filled by record 17 and free text lines filled by record 82. It is
        /// replaced in IniciarClasse, and its text lines are cleared in IniciarVariaveis at the
        /// start of every read.
        /// </summary>
        clsImpressora           oSATIMP = null;

        /// <summary>
        /// Path of the input file. LerArquivo deletes it once it has been opened and read, so each
        /// file is processed only once.
        /// </summary>
        public string    ArquivoTexto { get; set; }
        /// <summary>
        /// Function name. It is taken from field 1 of record 00 and parsed both as a
        /// clsSAT.eMetodos device method and as a clsPublicas.eFuncoesSAT local function; which of
        /// the two matches decides the branch taken in Enviar.
        /// </summary>
        public string    Funcao { get; set; }
        /// <summary>
        /// With "S" the wrapper is dropped after every run and built anew on the next one. Any
        /// other value keeps it and resets it with oSAT.IniciarClasse at the next Executar.
        /// </summary>
        public string    DescarregarObjeto { get; set; }
        public string    DLLName { get; set; }
        public Boolean   IniciarHide { get; set; }
        public string    PathDados { get; set; }
        public string    PathXML { get; set; }
        public string    PathXMLFTP { get; set; }
        /// <summary>
        /// Passed as-is to clsPublicas.prcDisplay for every progress message.
        /// </summary>
        public object    sender { get; set; }
        /// <summary>
        /// Name of the transaction log that DadosTransacaoVenda searches inside PathDados.
        /// </summary>
        public string    FileDados { get; set; }

        /// <summary>
        /// Defaults are set at construction so a caller only needs to assign the paths and
        /// ArquivoTexto before calling Executar.
        /// </summary>
        public clsSATSHP()
        {
            IniciarClasse();
        }

        /// <summary>
        /// Metodo utilizado para executar o processo do SAT
        /// </summary>
        /// <returns>Retorna TRUE se OK e retorna FALSE para qualquer problema</returns>
        public Boolean Executar()
        {
            // The result stays false unless reading, sending and reading the response all succeed.
            Boolean bRet = false;
            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSATSHP.Executar (%1)", "INICIO");

            // A wrapper kept from a previous run (DescarregarObjeto other than "S") is reset
            // instead of recreated.
            if (oSAT == null)
                oSAT = new clsSAT();
            else
                oSAT.IniciarClasse();

            try
            {
                // The caller's paths are copied into the wrapper before any stage runs, because
                // the stages and the wrapper's own methods read them from oSAT.
                oSAT.PathDados      = PathDados;
                oSAT.PathXML        = PathXML;
                oSAT.PathXMLFTP     = PathXMLFTP;
                oSAT.FileDados      = FileDados;

                // The nested ifs short-circuit. Enviar runs only when the file was parsed and the
                // function is known, LerResposta runs only when Enviar returned true, and the
                // final result is LerResposta's.
                if (LerArquivo(ArquivoTexto) == true)
                    if (Enviar() == true)
                        bRet = LerResposta();
            }
            finally
            {
                // Runs even when a stage throws, so with the default "S" the next call always
                // starts from a fresh wrapper.
                if (oSAT != null )
                    if (DescarregarObjeto == "S")
                       oSAT = null;
            }

            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para inicializar as propriedades da classe
        /// </summary>
        public void IniciarClasse()
        {
            // A new printer-settings object means port, printer type and text lines from a
            // previous job do not carry over.
            oSATIMP                 = new clsImpressora();
            // The Versao method name serves as the "no device method" value, which LerArquivo and
            // Enviar test against.
            Funcao                  = clsSAT.eMetodos.Versao.ToString();
            DescarregarObjeto       = "S";
            DLLName                 = ".\\dllsat.dll";
            IniciarHide             = false;
            PathDados               = string.Empty;
            PathXML                 = string.Empty;
            PathXMLFTP              = string.Empty;
            sender                  = null;
            // The log name is built from the date when IniciarClasse runs: an eight-digit
            // year-month-day followed by ".dat". An instance that lives past midnight keeps the
            // earlier name unless FileDados is reassigned.
            FileDados               = DateTime.Now.ToString("yyyyMMdd") + ".dat";
        }

        /// <summary>
        ///  Metodo para acionar a impressora
        /// </summary>
        /// <param name="ImprimirOque"></param>
        /// <param name="QualDanfe"></param>
        /// <param name="sXML"></param>
        /// <param name="sXMLFile"></param>
        /// <returns></returns>
        private Boolean AcionarImpressora(string ImprimirOque, Char QualDanfe = 'V', string sXML = "", string sXMLFile = "")
        {
            // Stays false if anything inside the try throws, which Enviar ignores but
            // LerResposta's callers do not see either.
            Boolean bRet = false;
            // A new printer object is created for every call and disposed before returning.
            SATImprime oImpressora = new SATImprime();

            try
            {
                // The printer type comes from subfield 2 of record 17. When it maps to the "no
                // printer" type nothing is sent, and true is returned so the fiscal flow is not
                // aborted.
                oImpressora.Impressora = oImpressora.StrToEnumTipoImpressora(oSATIMP.QualImpressora);
                if (oImpressora.Impressora != oImpressora.TipoSemImpressora)
                {
                    oImpressora.Porta = oSATIMP.Porta;
                    oImpressora.PortaCfg = oSATIMP.PortaCfg;
                    oImpressora.QualFuncao = oImpressora.StrToEnumQualFuncao(ImprimirOque);
                    oImpressora.tpAcionarGuilhotina = oSATIMP.tpAcionarGuilhotina;
                    oImpressora.LogoMarca = oSATIMP.LogoMarca;
                    oImpressora.tpExtrato = oSATIMP.tpExtrato;
                    // The access key, QR code string, environment and QR signature come from
                    // oSAT.oRET. They therefore reflect either the device's answer or the values
                    // loaded by DadosTransacaoVenda or DadosUltimaTransacao for reprints.
                    oImpressora.ChavedeAcesso = oSAT.oRET.chaveConsulta;
                    oImpressora.DadosAdicionaisCfg = oSATIMP.DadosAdicionaisCfg;
                    oImpressora.QrCode = oSAT.oRET.QRCodeStr;
                    // sXML carries XML content and sXMLFile a path. Callers pass the device's XML
                    // after a sale or cancellation, and only a path for reprints.
                    oImpressora.Xml = sXML;
                    oImpressora.XmlFile = sXMLFile;
                    // Callers pass 'V' for a sale document and 'C' for a cancellation document.
                    oImpressora.XmlTipo = QualDanfe;
                    oImpressora.tpAmb = oSAT.oRET.tpAmb;
                    oImpressora.assinaturaQRCODEVenda = oSAT.oRET.assinaturaQRCODEVenda;
                    // Only the free-text print function loads text lines. They come from record 82
                    // lines or, failing that, from the INI section named in record 00.
                    if (clsPublicas.StrToEnumFuncoesSAT(this.Funcao) == clsPublicas.eFuncoesSAT.SATITX)
                    {
                        // Buscar o texto do retorno do SAT
                        BuscarTexto(oImpressora);
                    }

                    clsPublicas.prcDisplay(this.sender, 'I', ">> Impressora");
                    // The printing result becomes this method's result. Callers in Enviar ignore
                    // it, but the three return lines below report it.
                    bRet = oImpressora.ExecutarFuncaoImpressora();

                    // The printer's code, message and raw return are appended to the return buffer
                    // under line codes _80, _81 and _90, whatever the outcome.
                    clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._80, oImpressora.Codigo);
                    clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._81, oImpressora.Mensagem);
                    clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._90, oImpressora.RetornoImpressora);
                }
                else
                {
                    // Tipo sem Impressora
                    // bRet = false  = Abortar o processo SAT
                    // bRet = True = Continuar o processo
                    bRet = true;
                }
            }
            catch (Exception ex)
            {
                // PadRight(200) makes Substring(0, 200) valid for short messages, and Trim removes
                // the padding. The result is only displayed, not written to the return status.
                clsPublicas.prcDisplay(this.sender, 'I', ex.Message.PadRight(200).Substring(0, 200).Trim());
            }

            // Called after the catch, so the printer object is also disposed when printing threw
            // an exception that was caught.
            oImpressora.Dispose();

            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para acrescentar um item ao vetor do detalhe de produtos
        /// </summary>
        private void addDetPrd()
        {
            // Grows the product array by one element per call. Array.Resize on a null array
            // creates a one-element array; on a three-element array it gives four, and the new
            // empty item lands at index 3. Callers then fill it through Length - 1.
            int iPos = 1;

            if (oSAT.oDetPrd != null)
                iPos = oSAT.oDetPrd.Length + 1;

            Array.Resize(ref oSAT.oDetPrd, iPos);
            oSAT.oDetPrd[oSAT.oDetPrd.Length - 1] = new clsDet.clsDetPrd();
        }

        /// <summary>
        /// Metodo utilizado para acrescentar um item ao vetor do detalhe de pagamentos
        /// </summary>
        private void addDetPgt()
        {
            // Same growth pattern as addDetPrd, for payment entries that record 14 fills.
            int iPos = 1;

            if (oSAT.oDetPgt != null)
                iPos = oSAT.oDetPgt.Length + 1;

            Array.Resize(ref oSAT.oDetPgt, iPos);
            oSAT.oDetPgt[oSAT.oDetPgt.Length - 1] = new clsDet.clsPagamento();
        }

        /// <summary>
        /// Metodo utilizado para acrescentar uma linha texto retornado do SAT para imprimir
        /// </summary>
        /// <param name="sTexto"></param>
        private void addImp(object oIMP, string sTexto)
        {
            // oIMP must be a SATImprime. Its asTexto is passed by ref to Array.Resize, which the
            // language allows only on a field, so the printer's own array is replaced with the
            // longer copy.
            int iPos        = 1;

            if (((SATImprime)oIMP).asTexto != null)
                iPos = ((SATImprime)oIMP).asTexto.Length + 1;

            Array.Resize(ref ((SATImprime)oIMP).asTexto, iPos);
            ((SATImprime)oIMP).asTexto[((SATImprime)oIMP).asTexto.Length - 1] = sTexto;
        }

        /// <summary>
        /// Metodo utilizado para acrescentar uma linha no vetor
        /// </summary>
        /// <param name="oARR"></param>
        /// <param name="sTexto"></param>
        private void addArray( ref string[] oARR, string sTexto)
        {
            // Appends to the caller's array through ref, so a null array becomes a one-element
            // array holding sTexto. Record 82 uses it to collect oSATIMP.asTexto.
            int     iPos        = 1;

            if (oARR != null)
                iPos = oARR.Length + 1;

            Array.Resize(ref oARR, iPos);
            oARR[oARR.Length - 1] = sTexto;
        }

        /// <summary>
        ///  Metodo utilizado para retirar os caracteres indesejados
        /// </summary>
        /// <param name="sTexto"></param>
        /// <param name="OldStr"></param>
        /// <param name="NewStr"></param>
        /// <returns></returns>
        private string ChrTran(string sTexto, string OldStr, string NewStr)
        {
            // Removes every occurrence of each character listed in OldStr, one character at a
            // time, with an ordinal, case-sensitive Replace. For example, "No. 45" with ".,noN"
            // loses '.', 'o' and 'N' and becomes " 45", which the caller trims to "45".
            int         i;
            string      sRet = string.Empty;

            sRet = sTexto;
            for (i = 0; i < OldStr.Length; i++)
            {
                sRet = sRet.Replace(OldStr[i].ToString(), string.Empty);
            }

            return sRet;
        }

        /// <summary>
        /// Metodo utilizado para buscar o texto retornado pelo SAT e adicionar as linhas a serem impressas
        /// </summary>
        /// <returns></returns>
        private Boolean BuscarTexto(object oIMP)
        {
            Boolean bRet = false;
            int     iPos;

            // Lines from record 82 take priority over the INI fallback. Each one is padded to 300
            // characters and 299 characters are taken from index 1, so the first character is
            // dropped, for example "Xabc" becomes "abc", and no line exceeds 299 characters.
            if (oSATIMP.asTexto != null)
                for (iPos = 0; iPos < oSATIMP.asTexto.Length; iPos++)
                    this.addImp(oIMP, oSATIMP.asTexto[iPos].PadRight(300).Substring(1, 299).TrimEnd());
            else
            {
                // Used only when the file carried no record 82 lines. ParametroGeral, from field 4
                // of record 00, then names an INI section in Publicas.sINIPDV.
                ArrayList aArray = new ArrayList();
                // Caso nao exista busca do arquivo principal
                if (!string.IsNullOrEmpty(oSAT.oDet.ParametroGeral))
                {
                    // The section's entries are collected first. Each trimmed entry is then passed
                    // as the key to VarIni in "R" mode, and the value read back replaces it before
                    // the same first-character trim is applied.
                    Publicas.objINI.oldLerSecao(oSAT.oDet.ParametroGeral, ref aArray, Publicas.sINIPDV, false);
                    if (aArray != null)
                    {
                        string sLinha = string.Empty;
                        foreach (object oLinha in aArray)
                        {
                            sLinha = oLinha.ToString().Trim();
                            Publicas.objINI.VarIni(oSAT.oDet.ParametroGeral, sLinha, ref sLinha, Publicas.sINIPDV, "R");
                            addImp(oIMP, sLinha.PadRight(300).Substring(1, 299).TrimEnd());
                        }
                    }

                }
            }

            return bRet;
        }

        /// <summary>
        /// Metodo para montar o comando da impressora e imprimir o XML
        /// </summary>
        private void DadosParaImprimirXML()
        {
            // 'X' means nothing to print. It changes to 'V' only when the XML file exists.
            char sQual = 'X';

            // DadosGerais comes from field 2 of record 21 and is taken as the full XML path. If
            // that file is missing, nothing is printed, and Enviar still writes its completion
            // code.
            oSAT.oRET.PathCompletoXML = oSAT.oDet.DadosGerais;
            if (File.Exists(oSAT.oRET.PathCompletoXML))
            {
                sQual = 'V';
                AcionarImpressora("DanfeSAT", sQual, string.Empty, oSAT.oRET.PathCompletoXML);
            }
        }

        /// <summary>
        /// Metodo para ler o arquivo principal e preparar os parametros necessarios para efetuar a reimpressao
        /// </summary>
        private void DadosParaReimpressao()
        {
            char sQual = 'X';

            // The key from field 5 of record 20 is placed in the return first, so MontarNomeXML
            // can build a file name from it.
            oSAT.oRET.m_chaveConsulta = oSAT.chave;

            // A cancellation XML is tried first. When it exists, the cancellation record is looked
            // up by key (field 5), then the original sale by the CF-e number that record supplied
            // (field 4).
            if (oSAT.MontarNomeXML("ADC") && File.Exists(oSAT.oRET.PathCompletoXML))
            {
                sQual = 'C';
                DadosTransacaoVenda("C", 5, oSAT.oRET.m_chaveConsulta);
                DadosTransacaoVenda("V", 4, oSAT.oRET.ncfe);
                // The sale lookup overwrote the key with the sale's key, so the requested key is
                // restored before printing.
                oSAT.oRET.m_chaveConsulta = oSAT.chave;
            }

            // Without a cancellation XML, the sale name is built and a sale document ('V') is
            // printed using the path MontarNomeXML leaves in PathCompletoXML.
            if (sQual == 'X')
            {
                oSAT.MontarNomeXML("AD");
                sQual = 'V';
            }

            if (sQual != 'X')
            {
                // Prints from the XML file path alone; no XML content is passed.
                AcionarImpressora("DanfeSAT", sQual, string.Empty, oSAT.oRET.PathCompletoXML);
            }
        }

        /// <summary>
        /// Carregar os dados da transacao do cancelamento
        /// </summary>
        /// <param name="sVendaCancelamento"></param>
        /// <param name="iCdKey"></param>
        /// <param name="sInfKey"></param>
        /// <returns></returns>
        private Boolean DadosTransacaoVenda(string sVendaCancelamento, int iCdKey, string sInfKey)
        {
            // Scans the log file PathDados\FileDados line by line. The first line whose type field
            // (RetString index 1) equals sVendaCancelamento and whose field iCdKey equals the
            // trimmed sInfKey fills oSAT.oRET. The result is false when the file is missing, the
            // key is empty or no line matches.
            StreamReader srDados;
            Boolean bRet = false;
            string sFile = string.Empty;
            string sRead = string.Empty;
            string sTmp = string.Empty;

            sFile = Path.Combine(this.PathDados, this.FileDados);
            // An empty key returns false without opening the file.
            if (File.Exists(sFile) && !String.IsNullOrEmpty(sInfKey))
            {
                // Only the search key is trimmed, so the compared log field must match it exactly.
                sInfKey = sInfKey.Trim();
                using (srDados = File.OpenText(sFile))
                {
                    while ((sRead = srDados.ReadLine()) != null)
                    {
                        // Callers use ("V", 2, NrVda) for the information query, ("C", 5, key) to
                        // find a cancellation and ("V", 4, CF-e number) to find its sale.
                        if (Publicas.objSTR.RetString(sRead, '|', 1) == sVendaCancelamento && Publicas.objSTR.RetString(sRead, '|', iCdKey) == sInfKey)
                        {
                            // [3] Numero da Sessao
                            // [4] Numero do CF-e (Venda)
                            // [5] Chave (Venda)
                            // [6] Data de Emissao
                            // [7] Hora de Emissao
                            // [8] Cnpj ou Cpf do cliente
                            // [9] a [13] Qrcode
                            // [13] Assinatura do QRCode (Venda)
                            // [14] Tipo Ambiente
                            // [15] Numero do CF-e (Cancelamento)
                            oSAT.oRET.m_numeroSessao            = Publicas.objSTR.RetString(sRead, '|', 3);
                            oSAT.oRET.ncfe                      = Publicas.objSTR.RetString(sRead, '|', 4);
                            oSAT.oRET.m_chaveConsulta           = Publicas.objSTR.RetString(sRead, '|', 5);
                            oSAT.oRET.demi                      = Publicas.objSTR.RetString(sRead, '|', 6);
                            oSAT.oRET.hemi                      = Publicas.objSTR.RetString(sRead, '|', 7);
                            oSAT.oRET.m_CPFCNPJValue            = Publicas.objSTR.RetString(sRead, '|', 8);
                            // The QR code string contains '|' itself, so it was split across
                            // fields 9 to 13 of the log line and is rebuilt here by joining them
                            // with '|'.
                            oSAT.oRET.m_QRCodeStr               = Publicas.objSTR.RetString(sRead, '|', 9) + "|" + Publicas.objSTR.RetString(sRead, '|', 10) + "|" + Publicas.objSTR.RetString(sRead, '|', 11) + "|" + Publicas.objSTR.RetString(sRead, '|', 12) + "|" + Publicas.objSTR.RetString(sRead, '|', 13);
                            oSAT.oRET.assinaturaQRCODEVenda     = Publicas.objSTR.RetString(sRead, '|', 13);
                            oSAT.oRET.tpAmb                     = Publicas.objSTR.RetString(sRead, '|', 14);
                            oSAT.oRET.ncfeCancelamento          = Publicas.objSTR.RetString(sRead, '|', 15);
                            // The break means an earlier matching line wins over later duplicates.
                            bRet = true;
                            break;
                        }
                    }
                }
            }
            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para ler os dados do ultimo caminho gravado na secao do seu arquivo principal
        /// </summary>
        /// <param name="sLerGravar"></param>
        private void DadosUltimaTransacao(string sLerGravar)
        {
            // Stays null, so nothing is read or written, unless Funcao is the send-sale or
            // cancel-last-sale device method or the SATINF information function.
            string sString = null;

            if (oSAT.StrToEnumMetodos(Funcao) == clsSAT.eMetodos.EnviarDadosVenda ||
                oSAT.StrToEnumMetodos(Funcao) == clsSAT.eMetodos.CancelarUltimaVenda ||
                clsPublicas.StrToEnumFuncoesSAT(Funcao) == clsPublicas.eFuncoesSAT.SATINF)
                sString = Funcao;

            if (!string.IsNullOrEmpty(sString))
            {
                // The function name is stored only when writing; in read mode it is not restored.
                if (sLerGravar == "W")
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - Funcao", ref sString, clsPublicas.sIniIntL, sLerGravar);

                // session
                sString = null;
                // Each field follows the same rule: null skips the key, "W" writes the return
                // value only when it is non-empty (so the INI keeps the last non-empty value), and
                // "R" passes an empty string for VarIni to fill.
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.numeroSessao))
                        sString = oSAT.oRET.numeroSessao;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - numeroSessao", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    // Only "R" copies the value into the return. Any other mode besides "W" still
                    // calls VarIni but leaves the return untouched.
                    if (sLerGravar == "R")
                        oSAT.oRET.m_numeroSessao = sString.Trim();
                }

                // CF-e
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.ncfe))
                        sString = oSAT.oRET.ncfe;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - nCFe", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.ncfe = sString.Trim();
                }

                // CF-e Cancelamento
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.ncfeCancelamento))
                        sString = oSAT.oRET.ncfeCancelamento;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - nCFeCancelamento", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.ncfeCancelamento = sString.Trim();
                }

                // Id
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.chaveConsulta))
                        sString = oSAT.oRET.chaveConsulta;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    // The stored Id is the access key, read back into m_chaveConsulta for reprints
                    // and queries.
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - Id", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.m_chaveConsulta = sString.Trim();
                }

                // Data Emissao
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.demi))
                        sString = oSAT.oRET.demi;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - dEmi", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.demi = sString.Trim();
                }

                // Hora Emissao
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.hemi))
                        sString = oSAT.oRET.hemi;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - hEmi", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.hemi = sString.Trim();
                }

                // QrCode
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.QRCodeStr))
                        sString = oSAT.oRET.QRCodeStr;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    // The QR code string is stored whole under one key, unlike the log file, which
                    // splits it across fields.
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - QRCodeStr", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.m_QRCodeStr = sString.Trim();
                }

                // tpAmb
                sString = null;
                if (sLerGravar == "W")
                {
                    if (!string.IsNullOrEmpty(oSAT.oRET.tpAmb))
                        sString = oSAT.oRET.tpAmb;
                }
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - tpAmb", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.tpAmb = sString.Trim();
                }

                // CPF/CNPJ
                sString = null;
                // Unlike the other fields, the customer document is written even when empty, so a
                // sale without a CPF/CNPJ clears the previous customer's value.
                if (sLerGravar == "W")
                    if (!string.IsNullOrEmpty(oSAT.oRET.CPFCNPJValue))
                        sString = oSAT.oRET.CPFCNPJValue;
                    else
                        sString = string.Empty;
                else
                    sString = string.Empty;
                if (sString != null)
                {
                    Publicas.objINI.VarIni(cstSecao, @"Dados Ultima CFe - CPFCNPJ", ref sString, clsPublicas.sIniIntL, sLerGravar);
                    if (sLerGravar == "R")
                        oSAT.oRET.m_CPFCNPJValue = sString.Trim();
                }
            }
        }

        /// <summary>
        /// Metodo para enviar os dados decodificados do arquivo para o objeto SAT
        /// </summary>
        /// <returns></returns>
        private Boolean Enviar()
        {
            // Stays false only for a failed device call, an unknown function or an exception;
            // every local branch sets true.
            Boolean bRet = false;
            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSATSHP.Enviar (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(this.sender, 'I', ">> Enviar Solicitação");
                // Verificar a funcao de impressao
                // Quando escolhido apenas Imprimir, nao envia ao SAT, ele simplesmente imprime o texto
                switch (clsPublicas.StrToEnumFuncoesSAT(Funcao))
                {
                    // Free text is printed without contacting the device, and bRet is set before
                    // printing, so a printer failure does not fail the run.
                    case clsPublicas.eFuncoesSAT.SATITX:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Imprimir Comprovante");
                        bRet = true;
                        AcionarImpressora("TextoLivre");
                        oSAT.oRET.m_EEEEE = "II000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Opens the cash drawer through the printer, with the same "true before
                    // acting" rule.
                    case clsPublicas.eFuncoesSAT.SATGVA:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Acionar Gaveta");
                        bRet = true;
                        AcionarImpressora("AcionarGaveta");
                        oSAT.oRET.m_EEEEE = "GG000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Queries the drawer state through the printer. The answer reaches the buffer
                    // through the printer return lines _80, _81 and _90.
                    case clsPublicas.eFuncoesSAT.SATGVS:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Status Gaveta");
                        bRet = true;
                        AcionarImpressora("StatusGaveta");
                        oSAT.oRET.m_EEEEE = "GS000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Looks up the sale in the log by sale number (NrVda, field 5 of record 00).
                    // When that fails, it falls back to the last transaction saved in the INI.
                    case clsPublicas.eFuncoesSAT.SATINF:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Informacoes da CFe");
                        bRet = true;
                        if (this.DadosTransacaoVenda("V", 2, oSAT.oDet.NrVda) == false)
                            this.DadosUltimaTransacao("R");
                        oSAT.oRET.m_EEEEE = "FF000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Prints the XML whose path came in field 2 of record 21.
                    case clsPublicas.eFuncoesSAT.SATIXML:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Imprimir XML");
                        bRet = true;
                        this.DadosParaImprimirXML();
                        oSAT.oRET.m_EEEEE = "RR000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Reprints from the key in record 20, choosing the cancellation or the sale
                    // document.
                    case clsPublicas.eFuncoesSAT.SATReimprimirComprovante:
                        clsPublicas.prcDisplay(this.sender, 'I', "   Reimprimir Comprovante");
                        bRet = true;
                        this.DadosParaReimpressao();
                        oSAT.oRET.m_EEEEE = "RR000";
                        oSAT.oRET.m_mensagem = string.Empty;
                        break;

                    // Any Funcao that parses to a device method other than Versao is sent to the
                    // device. oSAT.Executar's result becomes this method's result.
                    default:
                        // Verificar se existe a operacao demandai no enum de Metodos no SAT
                        if (oSAT.StrToEnumMetodos(Funcao) != clsSAT.eMetodos.Versao)
                        {
                            oSAT.Metodos = oSAT.StrToEnumMetodos(Funcao);
                            // Executar o metodo
                            clsPublicas.prcDisplay(this.sender, 'I', "   Aguardando Resposta SAT...");
                            bRet = oSAT.Executar();
                        }
                        else
                        {
                            // A name that is neither a device method nor a known local function is
                            // reported as unknown. A known local function without its own case
                            // just completes with "NN000".
                            if (clsPublicas.StrToEnumFuncoesSAT(Funcao) == clsPublicas.eFuncoesSAT.SATNenhum)
                                clsPublicas.AtualizarRetorno(clsPublicas.cstCdSatGenErr, "Funcao Desconhecida: %1", Funcao);
                            else
                            {
                                bRet = true;
                                oSAT.oRET.m_EEEEE = "NN000";
                                oSAT.oRET.m_mensagem = string.Empty;
                            }
                        }
                        break;

                }

                // On failure, the wrapper's code and message become the run status, so a device
                // error surfaces even though nothing else reports it.
                if (bRet == false)
                    clsPublicas.AtualizarRetorno(oSAT.oRET.Codigo, oSAT.oRET.mensagem, "");
            }
            catch (Exception ex)
            {
                // The exception message is cut to at most 200 characters, and bRet stays false.
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "ENVIAR: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());
            }
            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para inicializar as variaveis obrigatorias
        /// </summary>
        private void IniciarVariaveis()
        {
            string sLocal = string.Empty;

            // The default DLL depends on whether dllsat.dll exists in the working directory. It
            // picks model SH with UTF-8 on ("S"); otherwise c:\sat\sat.dll, model Outro and UTF-8
            // off. The INI values read below override these defaults.
            if (File.Exists(".\\dllsat.dll"))
            {
                // 2a SH Comercial
                oSAT.DLLName      = ".\\dllsat.dll";
                oSAT.ModeloDll    = clsSAT.eModeloDll.SH;
                sLocal              = "S";
            }
            else
            {
                // Conforme Manual Versao 0.06
                oSAT.DLLName      = "c:\\sat\\sat.dll";
                oSAT.ModeloDll    = clsSAT.eModeloDll.Outro;
                sLocal              = "N";
            }

            // Solicitar a DLL atual e Modelo
            Publicas.objINI.VarIni(cstSecao, "UTF8",            ref sLocal, clsPublicas.sIniIntL, "RW");
            // Only the exact value "S" turns UTF-8 on; "s" or "Y" leave it off.
            oSAT.UTF8 = sLocal == "S" ? true : false;

            oSAT.TipoCertificado = 1;
            sLocal = oSAT.DLLName;
            Publicas.objINI.VarIni(cstSecao, "Dll",             ref sLocal, clsPublicas.sIniIntL, "RW");
            oSAT.DLLName = sLocal.Trim();
            sLocal = oSAT.ModeloDll.ToString();
            Publicas.objINI.VarIni(cstSecao, "Modelo Dll",      ref sLocal, clsPublicas.sIniIntL, "RW");
            // The model name read back as a string is parsed into the enum, so the INI must hold
            // one of its member names.
            oSAT.ModeloDll = oSAT.StrToEnumModeloDll(sLocal);
            sLocal = oSAT.TipoCertificado.ToString();
            Publicas.objINI.VarIni(cstSecao, "Tipo Certificado",ref sLocal, clsPublicas.sIniIntL, "RW");
            // Certificate type defaults to 1 and is parsed from the INI text with SHPStrToInt.
            oSAT.TipoCertificado = Auxiliares.Publicas.objAUX.SHPStrToInt(sLocal);
            // Caso deixe em branco pegar do SH.CNPJ
            sLocal = string.Empty;
            Publicas.objINI.VarIni(cstSecao, "Assinatura",      ref sLocal, clsPublicas.sIniIntL, "RW");
            oSAT.assinaturaCNPJs = sLocal.Trim();
            sLocal = string.Empty;
            Publicas.objINI.VarIni(cstSecao, "Ativacao",        ref sLocal, clsPublicas.sIniIntL, "RW");
            oSAT.codigoDeAtivacao = sLocal.Trim();
            // The layout version defaults to "0.06" unless the INI says otherwise.
            sLocal = "0.06";
            Publicas.objINI.VarIni(cstSecao, "Versao LayOut",   ref sLocal, clsPublicas.sIniIntL, "RW");
            oSAT.versaoDadosEnt = sLocal.Trim();
            // Limpar as linhas texto a serem impressas
            oSATIMP.asTexto = null;
        }

        /// <summary>
        /// Metodo utilizado para ler o arquivo texto e separar os itens
        /// </summary>
        /// <returns></returns>
        private Boolean LerArquivo(string Arquivo)
        {
            // True only when the file opened and its function name was recognised.
            Boolean         bRet = false;
            Boolean         bFinalizado = false;
            // The stream is opened by SFiles and closed after the try, so the input file can be
            // deleted.
            FileStream      fsr = null;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSATSHP.LerArquivo (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(this.sender, 'I', ">> Ler Arquivo");
                SFiles sf = new SFiles();
                // Iniciar Variaveis
                this.IniciarVariaveis();
                // bFinalizado is set by SFiles when the end of the file is reached, and the loop
                // below relies on it.
                if (sf.AbrirArquivo(Arquivo, ref fsr, 5000, ref bFinalizado) == true)
                {
                    string[] oPar = null;
                    string sLeitura;
                    string sLinha = string.Empty;
                    double dTmp = 0;
                    int    iTmp = 0;
                    string sTmp = string.Empty;
                    // The machine is cleared and the QR code folder defaults to the working
                    // directory in case records 00 or 21 leave them unset.
                    oSAT.oDet.Maquina     = string.Empty;
                    oSAT.oDet.QrCodePathFile  = ".\\";

                    while (bFinalizado == false)
                    {
                        // Pumps the Windows Forms message queue between lines so the display
                        // updated by prcDisplay stays responsive during long files.
                        Application.DoEvents();
                        sLeitura = string.Empty;
                        sf.FGets(ref fsr, ref sLeitura, ref bFinalizado);
                        // Blank or whitespace lines produce no fields, are skipped and are not
                        // echoed.
                        if (sLeitura.Trim() != string.Empty)
                            oPar = sLeitura.Split('|');
                        else
                            oPar = null;

                        if (oPar != null)
                        {
                            sLinha = sLeitura;
                            // Trocar o <pipe> por | no campo principal
                            if (oPar.Length > 1)
                                oPar[1] = oPar[1].Replace("<pipe>", "|");

                            // The first field picks the record type. Types without a case here are
                            // echoed to the return buffer unchanged.
                            clsPublicas.eCodigodaLinha iCL = clsPublicas.StrToEnumCodigodaLinha(oPar[0]);
                            switch (iCL)
                            {
                                #region Linhas do arquivo texto
                                // Fields 4 and 5 are read without a length check, so a record 00
                                // needs at least six fields, or the IndexOutOfRange exception ends
                                // the read through the catch below.
                                case clsPublicas.eCodigodaLinha._00:    // 00|nomedafuncao|10|1234-abcd-5678-efgh-0020|C:\PARATODOS\SATQRCODE
                                    Funcao = oPar[1];
                                    oSAT.oDet.ParametroGeral    = oPar[4];
                                    oSAT.oDet.NrVda             = oPar[5];
                                    if (oPar.Length - 1 > 6)
                                        if (oPar[6].Trim() != string.Empty)
                                            oSAT.oSH.CNPJ = oPar[6].Trim();
                                    if (oPar.Length - 1 > 7)
                                        if (oPar[7].Trim() != string.Empty)
                                            oSAT.oDet.Maquina = oPar[7].Trim().PadLeft(3, '0');

                                    break;

                                case clsPublicas.eCodigodaLinha._01:      // 01| razaosocial|X|1234567890001|nomefantasia|xlgr|telefone/observacao|nro|xCpl|xBairro|CEP|xMun|UF|IE|cUF(1-15)|IM|indRatISSQN(SN)|Ecf(3 caracter)
                                    // The issuer CNPJ comes from field 1, or from field 2 when
                                    // field 1 is blank. Fields up to 12 are read unchecked, so
                                    // this record needs at least thirteen fields.
                                    if (!string.IsNullOrEmpty(oPar[1].Trim()))
                                        oSAT.oEMIT.CNPJ      = oPar[1].Trim();
                                    else
                                        oSAT.oEMIT.CNPJ      = oPar[2].Trim();

                                    oSAT.oEMIT.Fantasia = oPar[12].Trim();
                                    oSAT.oEMIT.Razao    = oPar[3].Trim();
                                    // Separar o limite da linha como o numero e complemento
                                    oSAT.oEMIT.xLgr     = oPar[4].Trim();
                                    // Number and complement are cleared here and rebuilt from the
                                    // street line by SeparaLogradouro.
                                    oSAT.oEMIT.nro      = "";
                                    oSAT.oEMIT.xCpl     = "";
                                    oSAT.oEMIT.xBairro  = oPar[6].Trim();
                                    oSAT.oEMIT.CEP      = oPar[10].Trim();
                                    oSAT.oEMIT.xMun     = oPar[8].Trim();
                                    oSAT.oEMIT.UF       = oPar[9].Trim();
                                    oSAT.oEMIT.IE       = oPar[11].Trim();
                                    SeparaLogradouro(ref oSAT.oEMIT);
                                    if (oPar.Length - 1 > 13)
                                        if (oPar[13].Trim() != string.Empty)
                                            oSAT.cUFSAT = Auxiliares.Publicas.objAUX.SHPStrToInt(oPar[13].Trim());
                                    if (oPar.Length - 1 > 14)
                                        if (oPar[14].Trim() != string.Empty)
                                            oSAT.oEMIT.IM = oPar[14].Trim();
                                    if (oPar.Length - 1 > 15)
                                        if (oPar[15].Trim() != string.Empty)
                                            oSAT.oEMIT.indRatISSQN = oSAT.StrToEnumindRatISSQN(oPar[15].Trim());
                                    break;

                                // The recipient is set only when the document field is non-blank,
                                // so an anonymous sale leaves oDEST untouched.
                                case clsPublicas.eCodigodaLinha._02:    // 02|CNPJ/CPF|xNome
                                    if (!string.IsNullOrEmpty(oPar[1].Trim()))
                                    {
                                        oSAT.oDEST.CNPJ       = oPar[1].Trim();
                                        if (oPar.Length - 1 > 2)
                                            oSAT.oDEST.xNome      = oPar[2].Trim();
                                    }
                                    break;

                                // Delivery fields 1 to 6 are read together once field 1 is
                                // non-blank, so the record then needs at least seven fields.
                                case clsPublicas.eCodigodaLinha._03:      // 03|xMun|UF|XLgr|nro|xCpl|xBairro
                                    if (!string.IsNullOrEmpty(oPar[1].Trim()))
                                    {
                                        oSAT.oENTR.xMun     = oPar[1].Trim();
                                        oSAT.oENTR.UF       = oPar[2].Trim();
                                        oSAT.oENTR.xLgr     = oPar[3].Trim();
                                        oSAT.oENTR.nro      = oPar[4].Trim();
                                        oSAT.oENTR.xCpl     = oPar[5].Trim();
                                        oSAT.oENTR.xBairro  = oPar[6].Trim();
                                    }
                                    break;

                                // Records 04, 05, 09, 11, 13, 22 and 30 to 35 are accepted but
                                // ignored, apart from the echo below.
                                case clsPublicas.eCodigodaLinha._04:    // 04|10|N
                                    break;

                                case clsPublicas.eCodigodaLinha._05:    // 05|000090|1|CHKD1|NCM|5-023|UN|1,00|1.00|VALOR|0|0|00|5102|119,00|0|0|2651
                                    break;

                                case clsPublicas.eCodigodaLinha._09:
                                    break;

                                // Each record 10 appends one product and fills it by field
                                // position. Fields 2 to 14 are read unchecked, and fields 16 to 23
                                // are optional.
                                case clsPublicas.eCodigodaLinha._10:    // 10|pc_aliq_icms_efetiva|qt_venda|pr_liquido|qt_venda_real|xProd|cProd|NCM|CFOP|uCom|NR_SEQ|ICMSOrig(adicionar)|ICMSCST| Total nao sei se preciso | pc_aliq_PIS| pc_aliq_COFINS| pc_general_cost_variation_perc| custo (Campo Descontinuados do SAT)
                                    dTmp              = 0;
                                    iTmp              = 0;
                                    sTmp              = string.Empty;

                                    this.addDetPrd();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS    = oPar[2].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].qCom     = oPar[3].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vUnCom   = oPar[4].Trim();
                                    // A discount is kept only when it parses to more than zero, so
                                    // "0,00" leaves vDesc unset.
                                    if (Auxiliares.Publicas.objAUX.SHPStrToFloat(oPar[6].Trim()) > 0)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vDesc = oPar[6].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].cProd    = oPar[7].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].NCM      = oPar[8].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].CFOP     = oPar[9].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].uCom     = oPar[10].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].xProd    = oPar[11].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].ICMSOrig = oPar[13].Trim();
                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].ICMSCST  = oPar[14].Trim();
                                    if (oPar.Length - 1 > 16)
                                        if (oPar[16].Trim() != string.Empty)
                                             oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].PISCST   = oPar[16].Trim();
                                    if (oPar.Length - 1 > 17)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pPIS     = oPar[17].Trim();
                                    if (oPar.Length - 1 > 18)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].COFINSCST= oPar[18].Trim();
                                    if (oPar.Length - 1 > 19)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pCOFINS  = oPar[19].Trim();
                                    if (oPar.Length - 1 > 20)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].indRegra = oPar[20].Trim();
                                    if (oPar.Length - 1 > 21)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].CEST     = oPar[21].Trim();
                                    if (oPar.Length - 1 > 22)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vItem12741  = oPar[22].Trim();
                                    if (oPar.Length - 1 > 23)
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vBC         = oPar[23].Trim();

                                    // Padronizacao para a mesma
                                    if (!string.IsNullOrEmpty(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].ICMSCST))
                                        if (int.TryParse(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].ICMSCST, out iTmp))
                                            if (iTmp < 100)
                                                oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].ICMSCST = iTmp.ToString().PadLeft(2, '0');
                                    // ICMS
                                    // Formatar pICMS
                                    if (!string.IsNullOrEmpty(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS))
                                    {
                                        sTmp = oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS;
                                        // The markers "II", "FF" and "NN" carry no rate and clear
                                        // pICMS.
                                        if (sTmp == "II" ||
                                            sTmp == "FF" ||
                                            sTmp == "NN")
                                            oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS = null;
                                        else
                                        {
                                            // Four characters starting at index 1 are read as
                                            // hundredths, so "T1800" gives 1800 and becomes
                                            // "18.00", and "T0700" becomes "7.00". Zero or
                                            // non-numeric values clear the rate. Replace forces a
                                            // dot as the separator whatever the current culture.
                                            sTmp = sTmp.PadRight(10).Substring(1, 4).Trim();
                                            if (int.TryParse(sTmp, out iTmp))
                                                if (iTmp > 0)
                                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS = (iTmp / 100d).ToString("0.00").Replace(",", ".");
                                                else
                                                    oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS = null;
                                            else
                                                oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pICMS = null;
                                        }
                                    }

                                    // PIS
                                    // Formatar pPIS
                                    if (!string.IsNullOrEmpty(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pPIS))
                                    {
                                        sTmp = oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pPIS;
                                        dTmp = Auxiliares.Publicas.objAUX.SHPStrToFloat(sTmp);
                                        // The percentage is divided by 100 and formatted with four
                                        // decimals and a dot, so a value that parses as 1.65
                                        // becomes "0.0165".
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pPIS = (dTmp / 100).ToString("0.0000").Replace(",", ".");
                                    }

                                    // COFINS
                                    // Formatar pCOFINS
                                    if (!string.IsNullOrEmpty(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pCOFINS))
                                    {
                                        sTmp = oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pCOFINS;
                                        dTmp = Auxiliares.Publicas.objAUX.SHPStrToFloat(sTmp);
                                        // Same conversion as PIS: a COFINS rate that parses as 7.6
                                        // becomes "0.0760".
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].pCOFINS = (dTmp / 100).ToString("0.0000").Replace(",", ".");
                                    }

                                    // vBc
                                    if (string.IsNullOrEmpty(oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vBC))
                                        oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vBC = oSAT.oDetPrd[oSAT.oDetPrd.Length - 1].vUnCom;
                                    break;

                                case clsPublicas.eCodigodaLinha._11:     // 11| VLTOTAL | VLMERCADORIA | VLTOTALDESCONTOITEM | VLTOTALIMPOSTOSESTIMADOSVLITEM (Campos Descontinuados do SAT)
                                    break;

                                // The totals object is created on first use by either record 12 or
                                // record 15.
                                case clsPublicas.eCodigodaLinha._12:     // 12|D|valor|V=%Valor / P=%Percentual
                                    if (this.oSAT.oDetTot == null)
                                        this.oSAT.oDetTot = new clsDet.clsTotalizar();

                                    // A value above zero is stored as a surcharge when field 1
                                    // starts with "A" and as a discount otherwise. Field 3 is not
                                    // read.
                                    if (Auxiliares.Publicas.objAUX.SHPStrToFloat(oPar[2].Trim()) > 0)
                                        if (oPar[1].Substring(0, 1) == "A" )
                                            oSAT.oDetTot.vAcresSubtot = oPar[2].Trim();
                                        else
                                            oSAT.oDetTot.vDescSubtot = oPar[2].Trim();
                                    break;

                                case clsPublicas.eCodigodaLinha._13:     // 13|DTOTALGERAL|DTOTALPAGAR (Campos Descontinuados do SAT)
                                    break;

                                // Each record 14 appends one payment. The method code is mapped by
                                // StrToCodFPSAT, and the card administrator is optional.
                                case clsPublicas.eCodigodaLinha._14:     // 14|Codigo;Moeda;Valor;TEF Administradora;Tipo
                                    this.addDetPgt();
                                    oSAT.oDetPgt[oSAT.oDetPgt.Length - 1].cMP      = clsPublicas.StrToCodFPSAT(oPar[1].Trim());
                                    oSAT.oDetPgt[oSAT.oDetPgt.Length - 1].vMP      = oPar[2].Trim();
                                    if (oPar.Length - 1 > 3)
                                        if (oPar[3].Trim() != string.Empty)
                                            oSAT.oDetPgt[oSAT.oDetPgt.Length - 1].cAdmC    = oPar[3].Trim();
                                    break;

                                case clsPublicas.eCodigodaLinha._15:    // 15|DIMPOSTOSLEI12741
                                    if (this.oSAT.oDetTot == null)
                                        this.oSAT.oDetTot = new clsDet.clsTotalizar();
                                    // The estimated-tax total is kept only when it parses above
                                    // zero.
                                    if (Auxiliares.Publicas.objAUX.SHPStrToFloat(oPar[1].Trim()) > 0)
                                        oSAT.oDetTot.vCFeLei12741 = oPar[1].Trim();
                                    break;

                                case clsPublicas.eCodigodaLinha._16:     // 16|infcplLinha max de 210
                                    if (oPar[1].Length > 210)
                                        sLinha = sLinha.Substring(0, 209);
                                    // Each record 16 appends its text to infCpl with no separator,
                                    // so several lines join into one block.
                                    oSAT.oDet.infCpl = oSAT.oDet.infCpl + oPar[1].TrimEnd();
                                    break;

                                case clsPublicas.eCodigodaLinha._17:     // 17|cota|cota de conf|tipo de impressao (SEMELHANTE AO SIGNATÁRIO QUE TINHA ANTES)|aondeimprimir;TIPOIMPRESSORA;Cota;cota de conf|tipo de extrato|C
                                    // Field 1 gives the port and field 2 the first ';' part of the
                                    // port configuration.
                                    oSATIMP.Porta    = oPar[1].Trim();
                                    oSATIMP.PortaCfg = Publicas.objSTR.RetString(oPar[2].Trim(), ';', 1).Trim();
                                    if (oPar.Length - 1 > 3)
                                        if (oPar[3].Trim() != string.Empty)
                                        {
                                            // Verificar se foi enviado um campo separado por ";" para recuperar as informacoes adicionais
                                            oSATIMP.AondeImprimir       = oPar[3].Trim();
                                            // Subfields of field 3 are read from 6 down to 1,
                                            // because AondeImprimir itself is overwritten last
                                            // with its first subfield. An empty logo subfield
                                            // becomes "-1", and a port in subfield 3 replaces
                                            // field 1's port.
                                            sLeitura                    = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 6).Trim();
                                            oSATIMP.LogoMarca           = string.IsNullOrEmpty(sLeitura) ? "-1" : sLeitura;
                                            sLeitura                    = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 5).Trim();
                                            oSATIMP.DadosAdicionaisCfg  = sLeitura;
                                            sLeitura                    = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 4).Trim();
                                            if (!string.IsNullOrEmpty(sLeitura))
                                                oSATIMP.tpAcionarGuilhotina = Convert.ToInt16(sLeitura);
                                            sLeitura                    = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 3).Trim();
                                            if (!string.IsNullOrEmpty(sLeitura))
                                                oSATIMP.Porta           = sLeitura;
                                            oSATIMP.QualImpressora      = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 2);
                                            oSATIMP.AondeImprimir       = Publicas.objSTR.RetString(oSATIMP.AondeImprimir, ';', 1);
                                        }
                                    // The receipt type defaults to "C" when field 4 is missing or
                                    // blank.
                                    if (oPar.Length - 1 > 4 && oPar[4].Trim() != string.Empty)
                                        oSATIMP.tpExtrato = oPar[4].Trim();
                                    else
                                        oSATIMP.tpExtrato = "C";
                                    break;

                                // Field 1 gives the CF-e number and field 5 the access key that
                                // reprints use. Field 7 gives the customer document used on
                                // reprinted receipts.
                                case clsPublicas.eCodigodaLinha._20:     // 20|15|751.262|SAT|99243|20161227081547342|184566081903
                                    if (!string.IsNullOrEmpty(oPar[1].Trim()))
                                        oSAT.oRET.ncfe = oPar[1].Trim();
                                    if (oPar.Length - 1 > 5)
                                        if (oPar[5].Trim() != string.Empty)
                                            oSAT.chave = oPar[5].Trim();

                                    // Para Reimpressao
                                    if (oPar.Length - 1 > 7)
                                        if (oPar[7].Trim() != string.Empty)
                                            oSAT.oDEST.CNPJ = oPar[7].Trim();

                                    break;

                                case clsPublicas.eCodigodaLinha._21:     // 21|pasta\qrcode|Dados do arquivo CFE|transacao|1|Obs|Motivo Cancelamento
                                    // Only the first ';' part of field 1 is kept as the QR code
                                    // folder, and AjeitaPath is called on it with "\\" before
                                    // satqcod.bmp is appended.
                                    if (!string.IsNullOrEmpty(oPar[1].Trim()))
                                        oSAT.oDet.QrCodePathFile  = oPar[1].Trim();
                                    if (oPar.Length - 1 > 2)
                                        if (oPar[2].Trim() != string.Empty)
                                            oSAT.oDet.DadosGerais     = oPar[2].Trim();
                                    // Ajeitar o caminho para o layout do SAT o SFiles rertira '\'
                                    sTmp = Publicas.objSTR.RetString(oSAT.oDet.QrCodePathFile, ';', 1).Trim();
                                    Auxiliares.Publicas.objAUX.AjeitaPath(ref sTmp, "\\");

                                    oSAT.oDet.QrCodePathFile  = sTmp;
                                    // Nome do Arquivo do QrCode
                                    oSAT.oDet.QrCodePathFile  = oSAT.oDet.QrCodePathFile + @"satqcod.bmp";
                                    // Retornar o Caminho do Arquivo do QrCode
                                    sTmp = clsPublicas.eCodigodaLinha._22.ToString().Substring(1, 2);
                                    clsPublicas.AtualizarRetAC(sTmp + "|" + oSAT.oDet.QrCodePathFile + ";");
                                    break;

                                case clsPublicas.eCodigodaLinha._22:     // Retornado  na linha 22
                                    break;

                                case clsPublicas.eCodigodaLinha._30:     // 30|FLUXOCX DEVE RETORNAR O RETORNO DO SAT|Exemplo ACK|Exemplo de Erro|Exemplo|Extra
                                    break;

                                case clsPublicas.eCodigodaLinha._31:    // ACK|Fluxo devolve array para a proxima linha
                                    break;

                                case clsPublicas.eCodigodaLinha._32:    // RET|Array de string enviada pelo FLuxo OBSOLETA USAR 82
                                    break;

                                case clsPublicas.eCodigodaLinha._33:    // 33|Valor|Valor|Observacao
                                    break;

                                case clsPublicas.eCodigodaLinha._34:    // 34|CC|String|Observacao
                                    break;

                                case clsPublicas.eCodigodaLinha._35:    // 35|II|CodigoTransacao|Observacao|Ação|a|r
                                    break;

                                // Field 1 is stored raw, with <pipe> already restored. BuscarTexto
                                // later drops its first character when printing.
                                case clsPublicas.eCodigodaLinha._82:      // Linha texto a ser impressa no extrato
                                    this.addArray(ref oSATIMP.asTexto, oPar[1]);
                                    break;
                                #endregion
                            }
                            // Every parsed line is echoed to the return buffer except one made of
                            // exactly nine asterisks.
                            if (sLinha != "*********")
                                clsPublicas.AtualizarRetAC(sLinha);
                        }
                    }
                    // Verificar a funcao de impressao
                    bRet = oSAT.StrToEnumMetodos(Funcao) != clsSAT.eMetodos.Versao ||
                           clsPublicas.StrToEnumFuncoesSAT(Funcao) != clsPublicas.eFuncoesSAT.SATNenhum;
                    // Verificar a funcao de impressao
                    if (bRet == false)
                        clsPublicas.AtualizarRetorno(clsPublicas.cstCdSatGenErr, "Funcao Desconhecida: %1", Funcao);
                }
                else
                    clsPublicas.AtualizarRetorno(clsPublicas.cstCdArquivoTexto, "Erro na leitura do arquivo: %1", ArquivoTexto);
            }
            catch (Exception ex)
            {
                // Parse errors such as missing fields or bad numbers end here, with a message of
                // at most 200 characters and a false result.
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "LERARQUIVO: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());
            }

            // Once opened, the file is closed and deleted even after a parse failure, so a failed
            // request cannot be reread.
            if (fsr != null)
            {
                fsr.Close();
                File.Delete(ArquivoTexto);
            }

            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para ler a resposta obtida no SAT e devolver ao SmartCom
        /// </summary>
        /// <returns></returns>
        private Boolean LerResposta()
        {
            // True only when the code ran without an exception; a device error code still gives
            // true after it has been reported.
            Boolean bRet = false;

            clsPublicas.AtualizarRetorno(clsPublicas.cstCdInicioFuncao, "clsSATSHP.LerResposta (%1)", "INICIO");

            try
            {
                clsPublicas.prcDisplay(this.sender, 'I', "<< Resposta");
                clsPublicas.prcDisplay(this.sender, 'I', "   Verificando...");
                // PadRight(10) lets Substring(2, 3) work on short or empty codes. A local code
                // such as "II000" yields "000" for the comparison.
                if (oSAT.oRET.EEEEE.PadRight(10).Substring(2, 3).Trim() == clsPublicas.cstCdSATOk)     // Codigo 16 a 18 Posicao 3
                {
                    clsPublicas.prcDisplay(this.sender, 'I', "<< " + oSAT.oRET.mensagem);
                    // The last transaction is saved to the INI before printing, for the functions
                    // that DadosUltimaTransacao accepts.
                    DadosUltimaTransacao("W");

                    // The document is printed here only when subfield 1 of record 17 is "sat" in
                    // any case, and only for a sale ('V') or a last-sale cancellation ('C'). Local
                    // functions do not print here.
                    if (oSATIMP.AondeImprimir.Equals("sat", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Imprimir o CFe de venda
                        // Trocar o 1 caracter para identificar a versao
                        if (oSAT.StrToEnumMetodos(Funcao) == clsSAT.eMetodos.EnviarDadosVenda)
                            AcionarImpressora("DanfeSAT", 'V', oSAT.oRET.XML, oSAT.oRET.PathCompletoXML);
                        else
                            // Menos a dos cancelamentos que ja imprime
                            if (oSAT.StrToEnumMetodos(Funcao) == clsSAT.eMetodos.CancelarUltimaVenda)
                                AcionarImpressora("DanfeSAT", 'C', oSAT.oRET.XML, oSAT.oRET.PathCompletoXML);
                    }

                    // Return fields are appended before the final status.
                    PrepararRetorno();

                    // The message gets a "[code] " prefix only when it is non-empty. The local
                    // functions set an empty message, so their status text is empty.
                    clsPublicas.AtualizarRetorno(clsPublicas.cstCdOk, (!string.IsNullOrEmpty(oSAT.oRET.mensagem) ? "[" + oSAT.oRET.EEEEE + "] " : string.Empty ) + oSAT.oRET.mensagem);
                }
                else
                {
                    // On failure the status code is EEEEE when present and otherwise the wrapper's
                    // Codigo.
                    if (!string.IsNullOrEmpty(oSAT.oRET.EEEEE))
                    {
                        clsPublicas.AtualizarRetorno(oSAT.oRET.EEEEE, (!string.IsNullOrEmpty(oSAT.oRET.mensagem) ? "[" + oSAT.oRET.EEEEE + "] " : string.Empty) + oSAT.oRET.mensagem);
                        clsPublicas.prcDisplay(this.sender, 'I', "<< " + ( oSAT.oRET.mensagem ));
                    }
                    else
                    {
                        clsPublicas.AtualizarRetorno(oSAT.oRET.Codigo, (!string.IsNullOrEmpty(oSAT.oRET.mensagem) ? "[" + oSAT.oRET.Codigo + "] " : string.Empty) + oSAT.oRET.mensagem);
                        clsPublicas.prcDisplay(this.sender, 'I', "<< " + (oSAT.oRET.mensagem));
                    }
                }

                // Saber o ultimo SAT utilizado
                if (!string.IsNullOrEmpty(oSAT.oDet.Maquina))
                {
                    // Retorno atual
                    File.WriteAllText(@".\SAT\sat_retorno_01_" + oSAT.oDet.Maquina.Trim() + ".txt", oSAT.oRET.m_SATRetorno);
                    // Dados da Venda
                    if (!string.IsNullOrEmpty(oSAT.dadosVenda))
                        File.WriteAllText(@".\SAT\sat_dadosvenda_" + oSAT.oDet.Maquina.Trim() + ".txt", oSAT.dadosVenda);
                    // Dados do Cancelamento
                    if (!string.IsNullOrEmpty(oSAT.dadosCancelamento))
                        File.WriteAllText(@".\SAT\sat_dadoscancelamento_" + oSAT.oDet.Maquina.Trim() + ".txt", oSAT.dadosCancelamento);
                }
                    
                // Reached only when printing and file writing did not throw.
                bRet = true;
            }
            catch (Exception ex)
            {
                clsPublicas.AtualizarRetorno(clsPublicas.cstCdException, "LERRESPOSTA: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());
            }

            return bRet;
        }

        /// <summary>
        /// Metodo utilizado para preencher os campos necessarios de acordo com o retorno do SAT
        /// </summary>
        private void PrepararRetorno()
        {
            string[] sArray;
            int iPos = -1;

            // Each field is appended only when non-empty, under its own line code: _71 for the
            // customer document, _72 for the CF-e number, _73 for the key, _76 for the
            // cancellation number, _75 for the machine and _79 for mod.
            if (!string.IsNullOrEmpty(oSAT.oRET.CPFCNPJValue))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._71, oSAT.oRET.CPFCNPJValue);
            if (!string.IsNullOrEmpty(oSAT.oRET.ncfe))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._72, oSAT.oRET.ncfe);
            if (!string.IsNullOrEmpty(oSAT.oRET.chaveConsulta))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._73, oSAT.oRET.chaveConsulta);
            if (!string.IsNullOrEmpty(oSAT.oRET.ncfeCancelamento))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._76, oSAT.oRET.ncfeCancelamento);
            if (!string.IsNullOrEmpty(oSAT.oDet.Maquina))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._75, oSAT.oDet.Maquina);
            if (!string.IsNullOrEmpty(oSAT.oRET.mod))
                clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._79, oSAT.oRET.mod);
            // Sempre retornar a sessao no buffer
            clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._92, oSAT.numeroSessao.ToString());
            if (!string.IsNullOrEmpty(oSAT.oRET.retornoAC))
            {
                sArray = oSAT.oRET.retornoAC.Split('|');
                // The loop stops before the last element, so "a|b|" emits "a" and "b", while "a|b"
                // emits only "a".
                for (iPos = 0; iPos < sArray.Length - 1; iPos++)
                    clsPublicas.RetACComCampo(clsPublicas.eCodigodaLinha._32, sArray[iPos]);
            }
        }

        /// <summary>
        /// Metodo utilizado para separar o logradouro, numero e complemento
        /// </summary>
        /// <param name="oEmit"></param>
        private void SeparaLogradouro(ref clsEMIT oEmit)
        {
            // The body works on oSAT.oEMIT, which is the field the only caller passes by ref.
            int iPos;

            oSAT.oEMIT.xLgr = oSAT.oEMIT.xLgr.Trim();
            // Tratar o campo que nao tem numero e traz S/N S\N s\n
            // S/N é tratado quando coloca uma virgula
            if (oSAT.oEMIT.xLgr.IndexOf("S/N") != -1)
            {
                oSAT.oEMIT.xLgr = oSAT.oEMIT.xLgr.Replace("S/N", "");
                oSAT.oEMIT.nro = "S/N";
            }

            // Tratar a virgula ou traco do numero 'nro'
            oSAT.oEMIT.nro = Auxiliares.Publicas.objSTR.RetString(oSAT.oEMIT.xLgr, ",", 2).Trim();
            // Retirar traco para pegar a segunda parte como complemento
            oSAT.oEMIT.nro = Auxiliares.Publicas.objSTR.RetString(oSAT.oEMIT.nro, "-", 1).Trim();
            // Traco vai para a segunda parte
            oSAT.oEMIT.xCpl = Auxiliares.Publicas.objSTR.RetString(oSAT.oEMIT.xLgr, "-", 2).Trim();
            // Logradouro com virgula
            oSAT.oEMIT.xLgr = Auxiliares.Publicas.objSTR.RetString(oSAT.oEMIT.xLgr, ",", 1).Trim();
            // Dots, commas and the letters n, o and N are stripped from the number, so "No. 45"
            // becomes "45".
            if (oSAT.oEMIT.nro != "S/N")
                oSAT.oEMIT.nro = ChrTran(oSAT.oEMIT.nro, ".,noN", "").Trim();

            // Caso nao colocar o caracter , busca o numero no final da string do 'LOGRADOURO'
            if (string.IsNullOrEmpty(oSAT.oEMIT.nro))
            {
                // Percorrer a string de trás para frente
                for (iPos = oSAT.oEMIT.xLgr.Length - 1 ; iPos >= 0 ; iPos--)
                {
                    // Without a comma the number is taken from the end of the street, assuming
                    // TestNumero accepts digits. For "Rua Azul 250", the digits 0, 5 and 2 are
                    // prepended in turn to give "250". The scan stops at the space, and the street
                    // is cut to "Rua Azul".
                    if (Auxiliares.Publicas.objAUX.TestNumero(oSAT.oEMIT.xLgr[iPos].ToString()))
                        // Separar a palavra que esta no fim da string
                        oSAT.oEMIT.nro = oSAT.oEMIT.xLgr[iPos].ToString() + oSAT.oEMIT.nro;
                    else if (!string.IsNullOrEmpty(oSAT.oEMIT.nro))
                    {
                        oSAT.oEMIT.xLgr = oSAT.oEMIT.xLgr.Substring(0, iPos);
                        break;
                    }
                }
            }
            // Ajeitar o campo pro retirar o S/N
            oSAT.oEMIT.nro = oSAT.oEMIT.nro.Trim();
            // An empty number or "0" is written as "S/N", which also covers streets that carried
            // no number at all.
            if (oSAT.oEMIT.nro == "0" || string.IsNullOrEmpty(oSAT.oEMIT.nro))
                oSAT.oEMIT.nro = "S/N";
        }
    }
}
