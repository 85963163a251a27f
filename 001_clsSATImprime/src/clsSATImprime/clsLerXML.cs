/*
 * Turns a CF-e SAT XML document, with root CFe or CFeCanc, into the lines of an extract and saves
 * those lines to two text files. Ler loads the XML from XmlStr or XmlFile and walks infCFe with
 * VerificarePreencherTags. That fills the oIDE, oEMIT, oDEST, oDET, oPRD, oPGT, oTOT and oINF
 * objects, and Ler also reads the DigestValue under Signature. For a cancellation of model SAT,
 * Ler first reads the matching sale file through LerXMLVenda; then GerarRelatorio passes SAT
 * documents to ExtratoSAT. ExtratoSAT appends tagged lines to asTexto through addImp and
 * addInfFixas, then writes a tagged copy and a tag-free copy under .\SAT.
 */
using System;
using System.Xml;
using System.IO;
using System.Linq;
using clsSATImprime.Classes;

namespace clsSATImprime
{
    /// <summary>
    /// One instance parses one document and builds its extract. Callers set XmlFile or XmlStr, and
    /// optionally ColunasComprimido, call Ler, then read asTexto or the public objects. Nothing
    /// clears asTexto, oPRD or oPGT, so a second Ler on the same instance adds its lines, items and
    /// payments after those left by the first call.
    /// </summary>
    class clsLerXML
    {
        /// <summary>
        /// Model of the document, set from ide/mod by StrEnumTipoXML. Only SAT makes GerarRelatorio
        /// build an extract; every other value leads Ler to return false.
        /// </summary>
        public enum eTipoXML
        {
            Nenhum = 0,
            NFe = 55,
            NFCe = 65,
            SAT = 59
        }

        #region Propriedades

        /// <summary>
        /// Maximum characters per item line in ExtratoSAT. The constructor value 0 turns off the
        /// splitting of long item lines.
        /// </summary>
        public int ColunasComprimido { get; set; }

        public int ColunasNormal { get; set; }

        public string tpExtrato { get; set; }

        /// <summary>
        /// Path loaded when XmlStr is empty. LerXMLVenda also reads it to find the folder of the
        /// sale file, even when the XML itself came from XmlStr.
        /// </summary>
        public string XmlFile { get; set; }

        /// <summary>
        /// Raw XML text; when it is not empty, Ler loads it instead of XmlFile.
        /// </summary>
        public string XmlStr { get; set; }

        /// <summary>
        /// Set by Ler to 'C' for a CFeCanc root and to 'V' otherwise. ExtratoSAT reads it to decide
        /// whether to add the cancellation blocks or the item, total and payment blocks.
        /// </summary>
        public char XmlTipo { get; set; }
        #endregion

        #region Atributos

        /// <summary>
        /// Filled by VerificarePreencherTags. The parent element's name decides which object
        /// receives a child value, so a cnpj under ide goes to oIDE and a cnpj under emit goes to
        /// oEMIT.
        /// </summary>
        public clsDest oDEST;
        /// <summary>
        /// Holds the infCFe attributes (Id, chCanc, versions) and the dEmi/hEmi that sit directly
        /// under infCFe, kept apart from the dEmi/hEmi under ide, which go to oIDE.
        /// </summary>
        public clsDet oDET;
        public clsEmit oEMIT;
        public clsIde oIDE;
        public clsinfAdic oINF;

        /// <summary>
        /// Both arrays stay null until the first addPgt or addProd. The parser writes only into the
        /// last entry, so each value lands on the payment or product most recently started.
        /// </summary>
        public clsPgto[] oPGT;
        public clsProd[] oPRD;

        public clsTotal oTOT;

        /// <summary>
        /// Extract lines in print order, each still carrying its tags from clsPublicas. The array
        /// stays null until addImp adds the first line.
        /// </summary>
        public string[] asTexto;

        #endregion

        /// <summary>
        /// Creates every holder object, but leaves oPGT, oPRD and asTexto null; the parser and the
        /// extract grow those on demand.
        /// </summary>
        public clsLerXML()
        {
            oDEST = new clsDest();
            oDET = new clsDet();
            oEMIT = new clsEmit();
            oIDE = new clsIde();
            oINF = new clsinfAdic();
            oTOT = new clsTotal();

            // Preset so that a document whose ide has no mod element is still treated as SAT, both
            // for the cancellation lookup and in GerarRelatorio. A mod element found while parsing
            // overwrites it.
            oIDE.mod = eTipoXML.SAT;

            ColunasComprimido = 0;

            ColunasNormal = 0;

            tpExtrato = "C";

            XmlFile = string.Empty;
            XmlStr = string.Empty;
            XmlTipo = 'V';

            asTexto = null;
        }

        /// <summary>
        /// Returns true only when all of these hold: the root is CFe or CFeCanc, parsing throws
        /// nothing, any cancellation sale file is read, and ExtratoSAT succeeds. Exceptions are
        /// reported through clsPublicas.AtualizarRetorno with code 999999 and the result becomes
        /// false.
        /// </summary>
        public bool Ler()
        {

            bool bRetorno = false;
            XmlDocument oXML = new XmlDocument();
            // With no resolver, loading does not fetch external resources, such as DTDs or
            // entities, that the document names.
            oXML.XmlResolver = null;
            XmlNodeList nodes = null;

            try
            {

                // XmlStr takes precedence when both sources are set.
                if (string.IsNullOrEmpty(XmlStr))
                    oXML.Load(XmlFile);
                else
                    oXML.LoadXml(XmlStr);

                string xTipo = oXML.DocumentElement.Name;

                if (!string.IsNullOrEmpty(xTipo))
                {
                    // The root name is compared without case. Any other root leaves bRetorno
                    // false, so the later && steps neither read the sale file nor build the
                    // extract.
                    if (xTipo.Equals("cfe", StringComparison.InvariantCultureIgnoreCase) || (xTipo.Equals("cfecanc", StringComparison.InvariantCultureIgnoreCase)))
                    {
                        bRetorno = true;
                        XmlTipo = xTipo.Equals("cfecanc", StringComparison.InvariantCultureIgnoreCase) ? 'C' : 'V';

                        // The XPath names the root by its own name, so for the root just read this
                        // test finds it.
                        if (oXML.SelectSingleNode(xTipo) != null)
                        {

                            // Only the first infCFe is read. If there is none, Item(0) returns
                            // null and the loop below throws, which the catch turns into a false
                            // result.
                            nodes = oXML.GetElementsByTagName("infCFe");

                            if (nodes != null)
                            {
                                foreach (XmlNode oNoTag in nodes.Item(0).ChildNodes)
                                {
                                    // dEmi and hEmi directly under infCFe go to oDET. Every other
                                    // child (ide, emit, dest, det, total, pgto, infAdic and so on)
                                    // goes to VerificarePreencherTags, which ignores names it does
                                    // not handle.
                                    if (oNoTag.Name.Equals("demi", StringComparison.InvariantCultureIgnoreCase))
                                        oDET.dEmi = oNoTag.InnerText.Trim();
                                    else if (oNoTag.Name.Equals("hemi", StringComparison.InvariantCultureIgnoreCase))
                                        oDET.hEmi = oNoTag.InnerText.Trim();
                                    else
                                        VerificarePreencherTags(oNoTag);

                                }

                                // Attributes of infCFe, matched without case: Id is the key used
                                // in the final block, and a non-empty chCanc marks the document as
                                // a cancellation that needs the sale file.
                                foreach (XmlNode oNoTag in nodes.Item(0).Attributes)
                                {
                                    if (oNoTag.Name.Equals("id", StringComparison.InvariantCultureIgnoreCase))
                                    {
                                        oDET.Id = oNoTag.Value.Trim();
                                    }
                                    else if (oNoTag.Name.Equals("chcanc", StringComparison.InvariantCultureIgnoreCase))
                                    {
                                        oDET.chCanc = oNoTag.Value.Trim();
                                    }
                                    else if (oNoTag.Name.Equals("versao", StringComparison.InvariantCultureIgnoreCase))
                                        oDET.versao = oNoTag.Value.Trim();
                                    else if (oNoTag.Name.Equals("versaodadosent", StringComparison.InvariantCultureIgnoreCase))
                                        oDET.versaoDadosEnt = oNoTag.Value.Trim();
                                    else if (oNoTag.Name.Equals("versaosb", StringComparison.InvariantCultureIgnoreCase))
                                        oDET.versaoSB = oNoTag.Value.Trim();
                                }

                            }

                            // A Signature element is required. Without one, Item(0) is null, the
                            // loop throws, and Ler returns false.
                            nodes = oXML.GetElementsByTagName("Signature");

                            if (nodes != null)
                            {
                                foreach (XmlNode oNoTag in nodes.Item(0).ChildNodes)
                                {
                                    // Only SignedInfo is walked, searching downward for the
                                    // DigestValue inside Reference.
                                    if (oNoTag.Name.Equals("signedinfo", StringComparison.InvariantCultureIgnoreCase))
                                        VerificarePreencherTagsSignature(oNoTag);
                                }
                            }

                        }
                    }
                }

                // Runs only when a chCanc attribute was present and mod is SAT. The key is
                // upper-cased and every "CFE" is removed before it names the sale file. The &&
                // keeps a false result from earlier steps.
                if (!string.IsNullOrEmpty(oDET.chCanc) && (oIDE.mod == eTipoXML.SAT))
                    bRetorno = bRetorno && LerXMLVenda(oDET.chCanc.ToUpper().Replace("CFE", string.Empty));

                // Short-circuit: GerarRelatorio runs only when every earlier step succeeded.
                bRetorno = bRetorno && GerarRelatorio();

            }
            catch (Exception ex)
            {
                
                // The message is cut to at most 200 characters. PadRight first makes it at least
                // 200 long so Substring cannot throw, and Trim then drops the padding. A
                // 3-character message comes back as those 3 characters; a 250-character message
                // keeps its first 200.
                clsPublicas.AtualizarRetorno("999999", "CLSLERXML.Ler: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());

                bRetorno = false;
            }

            return bRetorno;

        }

        /// <summary>
        /// Reads the sale that a cancellation refers to, from the file AD&lt;key&gt;.xml in the
        /// folder of XmlFile. From it come the sale's SAT serial, its QR signature and tpAmb for
        /// the cancellation extract. For example, a chCanc of "CFe" plus 44 digits names
        /// AD&lt;those 44 digits&gt;.xml. Any exception, including a missing file, gives false
        /// without a message.
        /// </summary>
        private bool LerXMLVenda(string sChave)
        {

            bool bRetorno = false;
            XmlDocument oXML = new XmlDocument();
            oXML.XmlResolver = null;
            XmlNodeList nodes = null;

            try
            {

                // Cleared first, so these fields hold only values read from this sale file.
                oIDE.nserieSATCanc = string.Empty;
                oIDE.assinaturaQRCODECanc = string.Empty;

                string sArq = "AD" + sChave + ".xml";

                sArq = Path.Combine(System.IO.Path.GetDirectoryName(XmlFile), sArq);

                oXML.Load(sArq);

                string xTipo = oXML.DocumentElement.Name;

                if (!string.IsNullOrEmpty(xTipo))
                {

                    // Set before the content is read; a file without infCFe still throws at
                    // Item(0) below and ends with false.
                    bRetorno = true;

                    if (oXML.SelectSingleNode(xTipo) != null)
                    {

                        nodes = oXML.GetElementsByTagName("infCFe");

                        if (nodes != null)
                        {
                            // Only the ide children of the sale are used; see
                            // VerificarePreencherTagsVendas.
                            foreach (XmlNode oNoTag in nodes.Item(0).ChildNodes)
                                VerificarePreencherTagsVendas(oNoTag);
                        }

                    }
                }

            }
            catch (Exception )
            {

                bRetorno = false;

            }

            return bRetorno;

        }




        #region Métodos Privados

        /// <summary>
        /// Adds an empty clsPgto at the end of oPGT for the MP being parsed. The first call builds
        /// a one-element array; later calls grow it by one, because VerificarePreencherTags fills
        /// cMP right after each call, so the last entry already has one.
        /// </summary>
        private void addPgt()
        {

            int iLen = 1;

            if ((oPGT != null) && (!string.IsNullOrEmpty(oPGT[oPGT.Length - 1].cMP)))
                if (oPGT != null)
                    iLen = oPGT.Length + 1;

            // Array.Resize builds a new array when oPGT is null and otherwise copies the existing
            // entries into the new size.
            Array.Resize(ref oPGT, iLen);

            oPGT[oPGT.Length - 1] = new clsPgto();

        }

        /// <summary>
        /// Adds an empty clsProd at the end of oPRD for the prod being parsed. The first call
        /// builds a one-element array; later calls grow it by one once the previous product has its
        /// xProd, which the recursion into prod fills after each call.
        /// </summary>
        private void addProd()
        {

            int iLen = 1;

            if ((oPRD != null) && (!string.IsNullOrEmpty(oPRD[oPRD.Length - 1].xProd)))
                if (oPRD != null)
                    iLen = oPRD.Length + 1;

            Array.Resize(ref oPRD, iLen);

            oPRD[oPRD.Length - 1] = new clsProd();

        }

        /// <summary>
        /// Appends a fixed line. "P" adds a line made only of tag pairs, with no text. "R" adds
        /// sTexto inside the replicate pair, nested in the ce and n pairs. Any other code adds
        /// nothing. Both lines end with the l pair that ends almost every line in this extract.
        /// </summary>
        private void addInfFixas(string sFuncao, string sTexto = "")
        {

            switch (sFuncao)
            {
                case "P":
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    break;
                case "R":
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) +
                                          clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) +
                                          clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_replicate) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_replicate) +
                                          clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) +
                                          clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) +
                                          clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    break;

            }


        }

        /// <summary>
        /// Appends sTexto as the new last line of asTexto. Each call copies the array into one a
        /// slot longer, so the lines stay in call order.
        /// </summary>
        private void addImp(object oIMP, string sTexto)
        {

            int iLen;

            iLen = 1;

            if (asTexto != null)
                iLen = asTexto.Length + 1;

            Array.Resize(ref asTexto, iLen);

            asTexto[asTexto.Length - 1] = sTexto;

        }

        /// <summary>
        /// Builds the extract in print order. First come the issuer header and the title, then the
        /// consumer if one is given. Next comes either the summary of the cancelled sale (XmlTipo
        /// 'C') or the items, totals and payments. Last come the serial, date, key, barcode and QR
        /// code of the document itself. Any exception, such as a non-numeric CNPJ or a key shorter
        /// than 44 characters, is reported as 999999 and gives false.
        /// </summary>
        private bool ExtratoSAT()
        {

            bool bRetorno = false;

            try
            {

                double iVal = 0;

                string sTexto = string.Empty;
                string sTexto1 = string.Empty;
                string sTexto2 = string.Empty;

                addInfFixas("P", "");

                if (!string.IsNullOrEmpty(oEMIT.xFant))
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oEMIT.xFant + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                if (!string.IsNullOrEmpty(oEMIT.xNome))
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oEMIT.xNome + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                // The address line is shown only when a street is present. It reads street, number
                // - complement - city/UF, with the UF name coming from RetUF during parsing.
                if (!string.IsNullOrEmpty(oEMIT.xLgr))
                {
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oEMIT.xLgr + ", " + oEMIT.nro + " - " + oEMIT.xCpl + " - " + oEMIT.xMun + "/" + oIDE.cUF + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                }

                // The numeric conversion drops leading zeros and the 0 placeholders put them back.
                // For example, "01234567000189" becomes 1234567000189 and prints as
                // 01.234.567/0001-89. A non-digit value throws and ends the extract with false.
                sTexto = "CNPJ " + Convert.ToUInt64(oEMIT.CNPJ).ToString(@"00\.000\.000\/0000-00");

                if (!string.IsNullOrEmpty(oEMIT.IE))
                {
                    // The IE is formatted as 12 digits in groups of three, for example
                    // "123456789012" becomes 123.456.789.012.
                    sTexto += " IE " + Convert.ToUInt64(oEMIT.IE).ToString(@"000\.000\.000\.000");
                }

                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                sTexto = string.Empty;

                // The IM is printed only when it is non-empty, still non-empty without dots and
                // dashes, and longer than 6 characters counting the punctuation. The digits are
                // then placed in a 13-digit pattern.
                if ((!string.IsNullOrEmpty(oEMIT.IM)) && (!string.IsNullOrEmpty(oEMIT.IM.Replace(".", "").Replace("-", "")) && (oEMIT.IM.Count() > 6)))
                {
                    sTexto += " IM " + Convert.ToUInt64(oEMIT.IM.Replace(".", "").Replace("-", "")).ToString(@"0000\.000\.000\.000");
                }

                // sTexto was reset above, so this line appears only when the IM passed its test.
                if (sTexto != string.Empty)
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                addInfFixas("R", "-");

                // When tpAmb is "2", the number printed is 000000 instead of nCFe, and a test
                // banner follows below.
                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "Extrato No." + (oIDE.tpAmb == "2" ? "000000" : oIDE.nCFe) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "CUPOM FISCAL ELETRÔNICO - SAT" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                if (XmlTipo == 'C')
                {
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "CANCELAMENTO" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                }

                if (oIDE.tpAmb == "2")
                {
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + " = T E S T E = " + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // The loop runs three times (i = 0, 1, 2), adding three ">" rows under the
                    // test banner.
                    for (int i = 0; i <= 2; i++)
                        addInfFixas("R", ">");
                }

                addInfFixas("R", "-");

                // The cancellation heading is followed by an empty "P" line before the consumer
                // data.
                if (XmlTipo == 'C')
                {
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "DADOS DO CUPOM FISCAL ELETRÔNICO CANCELADO" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    addInfFixas("P", "");
                }

                sTexto = string.Empty;
                // This line shows the CNPJ when there is one and the CPF otherwise. A CPF such as
                // "01234567890" prints as 012.345.678-90, keeping its leading zero.
                if (!string.IsNullOrEmpty(oDEST.CNPJ))
                    sTexto = Convert.ToUInt64(oDEST.CNPJ).ToString(@"00\.000\.000\/0000-00");
                else if (!string.IsNullOrEmpty(oDEST.CPF))
                    sTexto = Convert.ToUInt64(oDEST.CPF).ToString(@"000\.000\.000-00");

                if (!string.IsNullOrEmpty(sTexto))
                {

                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "CPF/CNPJ do Consumidor: " + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // The name is cut to 40 characters; padding to 100 first keeps Substring from
                    // throwing on short names, and Trim removes that padding again.
                    if (!string.IsNullOrEmpty(oDEST.xNome))
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "Razão Social/Nome: " + oDEST.xNome.PadRight(100).Substring(0, 40).Trim() + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    addInfFixas("R", "-");

                }

                // For a cancellation, this block stands in for items and payments: the total, then
                // the serial, date, key, barcode and QR code of the cancelled sale.
                if (XmlTipo == 'C')
                {

                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "TOTAL R$ " + FormatNumber('V', oTOT.vCFe) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    // nserieSATCanc comes from the sale file read by LerXMLVenda.
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "SAT No. " + oIDE.nserieSATCanc + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // dEmi needs at least 8 characters and hEmi at least 6. Characters 6-7, 4-5
                    // and 0-3 of dEmi are joined with slashes, and characters 0-1, 2-3 and 4-5 of
                    // hEmi with colons; shorter values throw.
                    sTexto = string.Format("{0}/{1}/{2}", oDET.dEmi.Substring(6, 2), oDET.dEmi.Substring(4, 2), oDET.dEmi.Substring(0, 4)) + " - ";
                    sTexto += string.Format("{0}:{1}:{2}", oDET.hEmi.Substring(0, 2), oDET.hEmi.Substring(2, 2), oDET.hEmi.Substring(4, 2));
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // The key without "CFE" must have at least 44 characters. It prints as 11
                    // groups of 4 separated by two spaces, and any characters past 44 are left
                    // out.
                    sTexto = oDET.chCanc.ToUpper().Replace("CFE", string.Empty);
                    sTexto = string.Format("{0}  {1}  {2}  {3}  {4}  {5}  {6}  {7}  {8}  {9}  {10}",
                                            sTexto.Substring(0, 4), sTexto.Substring(4, 4),
                                            sTexto.Substring(8, 4), sTexto.Substring(12, 4),
                                            sTexto.Substring(16, 4), sTexto.Substring(20, 4),
                                            sTexto.Substring(24, 4), sTexto.Substring(28, 4),
                                            sTexto.Substring(32, 4), sTexto.Substring(36, 4), sTexto.Substring(40, 4));

                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // The barcode carries the key without its "CFE".
                    sTexto = clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_code128) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oDET.chCanc.ToUpper().Replace("CFE","") + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_code128);
                    addImp(asTexto, sTexto);

                    sTexto = string.Empty;
                    // Here the CPF takes precedence over the CNPJ, the opposite of the consumer
                    // line above.
                    if (!string.IsNullOrEmpty(oDEST.CPF)) sTexto = oDEST.CPF; else if (!string.IsNullOrEmpty(oDEST.CNPJ)) sTexto = oDEST.CNPJ;
                    // The QR text holds chCanc with its prefix, date and time, total, consumer
                    // document and the sale's QR signature, separated by "|".
                    sTexto = clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_qrcode) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oDET.chCanc + "|" + oDET.dEmi + oDET.hEmi + "|" + oTOT.vCFe + "|" + sTexto + "|" + oIDE.assinaturaQRCODECanc + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_qrcode);
                    addImp(asTexto, sTexto);

                }
                else
                {

                    // Column header of the item block, followed by a separator line.
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "#  |COD | DESC | QTD | UN | VL UN R$ | (VL TR R$)* | VL ITEM R$" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    addInfFixas("R", "-");

                    // oPRD is null when the document has no det with prod; the Length access then
                    // throws and ExtratoSAT returns false.
                    for (int i = 0; i <= oPRD.Length - 1; i++)
                    {

                        // nItem is left-padded with zeros to 3 characters, so "7" becomes 007.
                        sTexto1 = oPRD[i].nItem.PadLeft(3, '0') + " " + oPRD[i].cProd + " " + oPRD[i].xProd.Trim() + " ";

                        // Second half of the item line: quantity, unit, unit price, the raw
                        // vItem12741 in parentheses when it is above zero, then "|" and the item
                        // value.
                        sTexto2 = FormatNumber('Q', oPRD[i].qCom) + " " + oPRD[i].uCom + " X " + FormatNumber('V', oPRD[i].vUnCom) + (NotEmptyMaiorZero(oPRD[i].vItem12741) ? "(" + oPRD[i].vItem12741 + ")" : string.Empty) + "|" + FormatNumber('V', oPRD[i].vProd);

                        // A split happens only when ColunasComprimido is set and the joined text
                        // minus one exceeds it. With a width of 40, a 41-character item stays on
                        // one line.
                        if (ColunasComprimido != 0 && ((sTexto1 + sTexto2).Length - 1) > ColunasComprimido)
                        {
                            sTexto = string.Empty;

                            // Code, description and the rest of the first half are cut into lines
                            // of exactly ColunasComprimido characters, keeping any remainder in
                            // sTexto. For example, with width 20 and a 25-character first half,
                            // one 20-character line is emitted and 5 characters remain.
                            for (int j = 0; j <= sTexto1.Length - 1; j++)
                            {

                                sTexto += sTexto1[j].ToString();

                                if (sTexto.Length == ColunasComprimido)
                                {
                                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                                    sTexto = string.Empty;
                                }
                            }

                            // If the remainder plus the second half is still too long, the
                            // remainder is emitted alone. Continuing the example with an
                            // 18-character second half: 5 + 18 - 1 = 22 > 20, so the 5 characters
                            // get their own line.
                            if ((sTexto + sTexto2).Length - 1 > ColunasComprimido)
                            {
                                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                                sTexto = string.Empty;
                            }

                            // The second half is never split, so this last piece can be wider than
                            // ColunasComprimido.
                            sTexto += sTexto2;

                        }
                        else
                        {
                            sTexto = sTexto1 + sTexto2;
                        }

                        // Only this final piece is wrapped in the ajustar pair; the pieces split
                        // off above are not.
                        if (sTexto != string.Empty)
                            addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                        // Each item adjustment above zero adds its own line: item discount and
                        // subtotal discount share with "-", item surcharge and subtotal surcharge
                        // share with "+".
                        if (NotEmptyMaiorZero(oPRD[i].vDesc))
                        {
                            addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "desconto sobre item|-" + FormatNumber('V', oPRD[i].vDesc) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                        }

                        if (NotEmptyMaiorZero(oPRD[i].vRatDesc))
                        {
                            addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "rateio de desconto sobre subtotal|-" + FormatNumber('V', oPRD[i].vRatDesc) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                        }

                        if (NotEmptyMaiorZero(oPRD[i].vOutro))
                        {
                            addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "acréscimo sobre item|+" + FormatNumber('V', oPRD[i].vOutro) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                        }

                        if (NotEmptyMaiorZero(oPRD[i].vRatAcr))
                        {
                            addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "rateio de acréscimo sobre subtotal|+" + FormatNumber('V', oPRD[i].vRatAcr) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                        }

                    }

                    addInfFixas("P", "");

                    // The gross total comes from ICMSTot/vProd, not from summing the items.
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Total bruto de itens |" + FormatNumber('V', oTOT.vProd) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // Somar returns vOutro minus vDesc. For vDesc "5.00" and vOutro "2.00", it
                    // returns -3, which prints as "-" then 3.00. A zero net result also prints
                    // with "-".
                    if (NotEmptyMaiorZero(oTOT.vDesc) || (NotEmptyMaiorZero(oTOT.vOutro)))
                    {
                        iVal = Somar(oTOT.vDesc, oTOT.vOutro);
                        // ToString("0.00") follows the current culture and may produce a comma;
                        // FormatNumber changes commas to dots before parsing, so either form is
                        // accepted.
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Total de descontos/acréscimo sobre item |" + (iVal > 0 ? "+" : "-") + FormatNumber('V', Math.Abs(iVal).ToString("0.00")) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    }

                    if (NotEmptyMaiorZero(oTOT.vDescSubtot))
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Desconto sobre subtotal |-" + FormatNumber('V', oTOT.vDescSubtot) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    if (NotEmptyMaiorZero(oTOT.vAcresSubtot))
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Acréscimo sobre subtotal |+" + FormatNumber('V', oTOT.vAcresSubtot) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));


                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "TOTAL R$|" + FormatNumber('V', oTOT.vCFe) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    addInfFixas("P", "");


                    // oPGT is null when the document has no MP with cMP; the Length access then
                    // throws and the extract returns false.
                    for (int i = 0; i <= oPGT.Length - 1; i++)
                    {
                        // Codes are matched as exact strings, so "1" is not "01". Any code not
                        // listed prints as Outros.
                        switch (oPGT[i].cMP)
                        {
                            case "01":
                                sTexto = "Dinheiro"; break;
                            case "02":
                                sTexto = "Cheque"; break;
                            case "03":
                                sTexto = "Cartão de Crédito"; break;
                            case "04":
                                sTexto = "Cartão de Débito"; break;
                            case "05":
                                sTexto = "Crédito Loja"; break;
                            case "10":
                                sTexto = "Vale Alimentação"; break;
                            case "11":
                                sTexto = "Vale Refeição"; break;
                            case "12":
                                sTexto = "Vale Presente"; break;
                            case "13":
                                sTexto = "Vale Combustível"; break;
                            default:
                                sTexto = "Outros"; break;

                        }

                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + sTexto + "|" + FormatNumber('V', oPGT[i].vMP) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    }


                    // Change is printed only when vTroco parses to a value above zero.
                    if (NotEmptyMaiorZero(oTOT.vTroco))
                    {
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Troco R$|" + FormatNumber('V', oTOT.vTroco) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    }

                    addInfFixas("P", "");

                    if (!string.IsNullOrEmpty(oINF.obsFisco))
                    {
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + oINF.obsFisco + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    }

                    addInfFixas("R", "-");

                    if (!string.IsNullOrEmpty(oINF.infCpl))
                    {
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "OBSERVAÇÕES DO CONTRIBUINTE" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                        addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + oINF.infCpl + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    }

                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "*Valor aproximado dos tributos do item" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                    // The tax line uses the document-wide vCFeLei12741, while the per-item figures
                    // were printed in parentheses in the item lines.
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ajustar) + "Valor aproximado dos tributos deste cupom R$ |" + FormatNumber('V', oTOT.vCFeLei12741) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ajustar) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ae) + "(Conforme Lei Fed. 12.741/2012)" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ae) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                }

                // From here on, both kinds of document print the serial, date, key, barcode and QR
                // code of the document that was read.
                addInfFixas("R", "-");

                if (XmlTipo == 'C')
                {
                    addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "DADOS DO CUPOM FISCAL ELETRÔNICO DE CANCELAMENTO" + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));
                }

                // nserieSAT is this document's own SAT serial from ide, unlike the sale's serial
                // in the cancellation block.
                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + "SAT No. " + oIDE.nserieSAT + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_b) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                // This date and time come from ide, not from the infCFe values used in the
                // cancellation block. They have the same length rules as above.
                sTexto = string.Format("{0}/{1}/{2}", oIDE.dEmi.Substring(6, 2), oIDE.dEmi.Substring(4, 2), oIDE.dEmi.Substring(0, 4)) + " - ";
                sTexto += string.Format("{0}:{1}:{2}", oIDE.hEmi.Substring(0, 2), oIDE.hEmi.Substring(2, 2), oIDE.hEmi.Substring(4, 2));
                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                // The Id attribute is split into 11 groups of four exactly as chCanc was, so it
                // also needs at least 44 characters once "CFE" is removed.
                sTexto = oDET.Id.ToUpper().Replace("CFE", string.Empty);
                sTexto = string.Format("{0}  {1}  {2}  {3}  {4}  {5}  {6}  {7}  {8}  {9}  {10}",
                                        sTexto.Substring(0, 4), sTexto.Substring(4, 4),
                                        sTexto.Substring(8, 4), sTexto.Substring(12, 4),
                                        sTexto.Substring(16, 4), sTexto.Substring(20, 4),
                                        sTexto.Substring(24, 4), sTexto.Substring(28, 4),
                                        sTexto.Substring(32, 4), sTexto.Substring(36, 4), sTexto.Substring(40, 4));
                addImp(asTexto, clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + sTexto + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_c) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_n) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_l) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_l));

                sTexto = clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_code128) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oDET.Id.ToUpper().Replace("CFE", "") + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_code128);
                addImp(asTexto, sTexto);

                sTexto = string.Empty;
                if (!string.IsNullOrEmpty(oDEST.CPF)) sTexto = oDEST.CPF; else if (!string.IsNullOrEmpty(oDEST.CNPJ)) sTexto = oDEST.CNPJ;
                // The same QR layout as the cancellation block, built from Id, the ide date and
                // time, and the document's own QR signature.
                sTexto = clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_qrcode) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGi_ce) + oDET.Id + "|" + oIDE.dEmi + oIDE.hEmi + "|" + oTOT.vCFe + "|" + sTexto + "|" + oIDE.assinaturaQRCODE + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_ce) + clsPublicas.eTAGTXTToStr(clsPublicas.eTAGTXT.TAGf_qrcode);
                addImp(asTexto, sTexto);

                // Set before the files are written, so a failure while saving does not change the
                // result.
                bRetorno = true;

                try
                {

                    // The copy is stripped of tags while asTexto keeps its tags for the caller;
                    // replacing elements in the clone leaves asTexto unchanged.
                    string[] asSTexto = (string[])asTexto.Clone();

                    // The path is relative to the current working directory and named by
                    // numeroCaixa. A missing SAT folder or a null numeroCaixa lands in the empty
                    // catch and no file is written.
                    File.WriteAllLines(".\\SAT\\cfe_fmt_" + oIDE.numeroCaixa.ToString().Trim() + ".txt", asTexto);

                    // Each line goes through clsPublicas.RemoverTodasTags before the plain file is
                    // written.
                    for (int i = 0; i <= asSTexto.Length - 1; i++)
                        asSTexto[i] = clsPublicas.RemoverTodasTags(asSTexto[i]);

                    File.WriteAllLines(".\\SAT\\cfe_sfmt_" + oIDE.numeroCaixa.ToString().Trim() + ".txt", asSTexto);

                }
                catch (Exception)
                {



                }

            }
            catch (Exception ex)
            {

                clsPublicas.AtualizarRetorno("999999", "CLSLERXML.ExtratoSAT: %1", ex.Message.PadRight(200).Substring(0, 200).Trim());

                bRetorno = false;
            }

            return bRetorno;

        }

        /// <summary>
        /// Formats a numeric string from the XML, accepting a dot or a comma as the decimal mark.
        /// 'Q' gives the shortest form of the number and falls back to "1"; 'V' gives three
        /// decimals minus one trailing zero and falls back to "0,00". Any other code returns the
        /// input unchanged.
        /// </summary>
        private string FormatNumber(char cFuncao, string sValor)
        {

            switch (cFuncao)
            {

                case 'Q':
                    try
                    {
                        sValor = sValor.Replace(',', '.');
                        // ToString() without a format follows the current culture, so "2.0000"
                        // becomes 2 and "1.5" may print as 1.5 or 1,5.
                        sValor = double.Parse(sValor, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture).ToString();
                    }
                    catch (Exception)
                    {
                        sValor = "1";
                    }

                    break;
                case 'V':
                    try
                    {
                        sValor = sValor.Replace(',', '.');
                        // For example, "10.5" becomes 10.500 and then 10.50, while "1.234" keeps
                        // all three decimals because its last digit is not 0.
                        sValor = double.Parse(sValor, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture).ToString("0.000");

                        if (sValor.Substring(sValor.Length - 1, 1) == "0")
                            sValor = sValor.Substring(0, sValor.Length - 1).Trim();

                    }
                    catch (Exception)
                    {
                        sValor = "0,00";
                    }

                    break;

            }

            return sValor;

        }

        /// <summary>
        /// Only SAT builds an extract. Nenhum, NFe, NFCe and any value outside the enum return
        /// false, which makes Ler return false too.
        /// </summary>
        private bool GerarRelatorio()
        {

            bool bRetorno = false;

            switch (oIDE.mod)
            {
                case eTipoXML.Nenhum:

                    break;

                case eTipoXML.NFe:

                    break;

                case eTipoXML.NFCe:

                    break;

                case eTipoXML.SAT:
                    bRetorno = ExtratoSAT();
                    break;

            }

            return bRetorno;

        }

        /// <summary>
        /// True only when sValor parses, invariantly, to a decimal above zero. Null, empty and
        /// unparsable input all give false instead of throwing.
        /// </summary>
        private bool NotEmptyMaiorZero(string sValor)
        {

            bool bRetorno = false;
            decimal iVal = 0;

            try
            {

                if (!string.IsNullOrEmpty(sValor))
                    iVal = decimal.Parse(sValor, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture);

                bRetorno = (iVal > 0);

            }
            catch (Exception)
            {
            }

            return bRetorno;

        }

        /// <summary>
        /// Turns a numeric UF code into the name of the matching clsPublicas.eUFIBGe member; a
        /// number with no member comes back as its digits. Non-numeric input throws, and Ler
        /// catches it.
        /// </summary>
        private string RetUF(string sUFIBGE)
        {

            string sRetorno = string.Empty;

            if (!string.IsNullOrEmpty(sUFIBGE))
            {
                sRetorno = ((Classes.clsPublicas.eUFIBGe)Convert.ToInt16(sUFIBGE)).ToString();
            }

            return sRetorno;

        }

        /// <summary>
        /// Returns sValor2 minus sValor1, treating an unparsable value as 0. For "5.00" and "2.00"
        /// the result is -5 + 2 = -3.
        /// </summary>
        private double Somar(string sValor1, string sValor2)
        {

            double dRetorno = 0;
            double dx = 0;

            try
            {
                dRetorno = double.Parse(sValor1, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture);
                dRetorno = dRetorno * -1;
            }
            catch (Exception)
            {
                dRetorno = 0;
            }

            try
            {
                dx = double.Parse(sValor2, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                dx = 0;
            }

            return dRetorno + dx;

        }

        /// <summary>
        /// Enum.Parse without case accepts a member name such as "sat" or any integer string. An
        /// integer that is not a member still yields that value, which GerarRelatorio then rejects.
        /// Anything else gives Nenhum.
        /// </summary>
        private eTipoXML StrEnumTipoXML(string sStr)
        {
            try
            {
                return (eTipoXML)Enum.Parse(typeof(eTipoXML), sStr, true);
            }
            catch (Exception)
            {
                return eTipoXML.Nenhum;
            }
        }

        #region métodos de VerificarPreencherTags

        /// <summary>
        /// Copies the children of oNo into the holder objects, deciding by the name of oNo and then
        /// the name of each child, both without case. Group elements call this method again for
        /// their own children: enderEmit under emit, prod, obsFiscoDet and imposto under det,
        /// ICMSTot and DescAcrEntr under total, and MP under pgto.
        /// </summary>
        private void VerificarePreencherTags(XmlNode oNo)
        {

            foreach (System.Xml.XmlNode oNoDest in oNo.ChildNodes)
            {

                if (oNo.Name.Equals("ide", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Under ide, cUF passes through RetUF and mod through StrEnumTipoXML. The
                    // other listed children are copied as trimmed text.
                    if (oNoDest.Name.Equals("cuf", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.cUF = RetUF(oNoDest.InnerText.Trim());
                    else if (oNoDest.Name.Equals("cnf", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.cNF = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("nseriesat", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.nserieSAT = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cdv", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.cDV = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cnpj", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.CNPJ = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("signac", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.signAC = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("numerocaixa", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.numeroCaixa = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("mod", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.mod = StrEnumTipoXML(oNoDest.InnerText.Trim());
                    else if (oNoDest.Name.Equals("ncfe", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.nCFe = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("demi", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.dEmi = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("hemi", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.hEmi = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("tpamb", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.tpAmb = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("assinaturaqrcode", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.assinaturaQRCODE = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("emit", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Under emit, the enderEmit group is handled by recursion, so its fields also
                    // end up in oEMIT.
                    if (oNoDest.Name.Equals("cnpj", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.CNPJ = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xnome", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xNome = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xfant", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xFant = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("enderemit", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);
                    else if (oNoDest.Name.Equals("ie", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.IE = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("im", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.IM = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cregtrib", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.cRegTrib = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cregtribissqn", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.cRegTribISSQN = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("indratissqn", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.indRatISSQN = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("enderemit", StringComparison.InvariantCultureIgnoreCase))
                {

                    if (oNoDest.Name.Equals("xlgr", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xLgr = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("nro", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.nro = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xcpl", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xCpl = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xbairro", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xBairro = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xmun", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.xMun = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cep", StringComparison.InvariantCultureIgnoreCase))
                        oEMIT.CEP = oNoDest.InnerText.Trim();
                }
                else if (oNo.Name.Equals("dest", StringComparison.InvariantCultureIgnoreCase))
                {

                    // Consumer fields; ExtratoSAT prints a consumer line only if CPF or CNPJ is
                    // present.
                    if (oNoDest.Name.Equals("cpf", StringComparison.InvariantCultureIgnoreCase))
                        oDEST.CPF = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cnpj", StringComparison.InvariantCultureIgnoreCase))
                        oDEST.CNPJ = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xnome", StringComparison.InvariantCultureIgnoreCase))
                        oDEST.xNome = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("det", StringComparison.InvariantCultureIgnoreCase))
                {

                    // Each prod starts a new product. obsFiscoDet and imposto write into the last
                    // product, so they need a prod before them in the same det; otherwise oPRD is
                    // null or they fill the previous item.
                    if (oNoDest.Name.Equals("prod", StringComparison.InvariantCultureIgnoreCase))
                    {
                        addProd();

                        // nItem is an attribute of det, the parent, not of prod.
                        foreach (System.Xml.XmlNode oNoAttPr in oNo.Attributes)
                        {
                            if (oNoAttPr.Name.Equals("nitem", StringComparison.InvariantCultureIgnoreCase))
                                oPRD[oPRD.Length - 1].nItem = oNoAttPr.Value.Trim();
                        }

                        VerificarePreencherTags(oNoDest);
                    }
                    else if (oNoDest.Name.Equals("obsfiscodet", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);
                    else if (oNoDest.Name.Equals("imposto", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);

                }
                else if (oNo.Name.Equals("prod", StringComparison.InvariantCultureIgnoreCase))
                {

                    // Every prod field is written into the newest product entry.
                    if (oNoDest.Name.Equals("cprod", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].cProd = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cean", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].cEAN = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xprod", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].xProd = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("ncm", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].NCM = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cfop", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].CFOP = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("ucom", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].uCom = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("qcom", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].qCom = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vuncom", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vUnCom = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vprod", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vProd = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("indregra", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].indRegra = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vdesc", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vDesc = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("voutro", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vOutro = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vitem", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vItem = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vratdesc", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vRatDesc = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vratacr", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vRatAcr = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("obsfiscodet", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("xcampodet", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].xCampoDet = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("xtextodet", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].xTextoDet = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("imposto", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Only vItem12741 directly under imposto is read; tax groups nested inside
                    // imposto are not visited.
                    if (oNoDest.Name.Equals("vitem12741", StringComparison.InvariantCultureIgnoreCase))
                        oPRD[oPRD.Length - 1].vItem12741 = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("total", StringComparison.InvariantCultureIgnoreCase))
                {

                    // Two separate if chains test each child of total; since the four names
                    // differ, each child matches at most one branch.
                    if (oNoDest.Name.Equals("icmstot", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);
                    else if (oNoDest.Name.Equals("vcfe", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vCFe = oNoDest.InnerText.Trim();

                    if (oNoDest.Name.Equals("descacrentr", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);
                    else if (oNoDest.Name.Equals("vcfelei12741", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vCFeLei12741 = oNoDest.InnerText.Trim();

                }
                else if (oNo.Name.Equals("icmstot", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("vprod", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vProd = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vdesc", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vDesc = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("voutro", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vOutro = oNoDest.InnerText.Trim();
                }
                else if (oNo.Name.Equals("descacrentr", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("vdescsubtot", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vDescSubtot = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("vacressubtot", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vAcresSubtot = oNoDest.InnerText.Trim();
                }
                else if (oNo.Name.Equals("pgto", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Each MP is handled by recursion, while vTroco is stored on the totals.
                    if (oNoDest.Name.Equals("mp", StringComparison.InvariantCultureIgnoreCase))
                        VerificarePreencherTags(oNoDest);
                    else if (oNoDest.Name.Equals("vtroco", StringComparison.InvariantCultureIgnoreCase))
                        oTOT.vTroco = oNoDest.InnerText.Trim();
                }
                else if (oNo.Name.Equals("mp", StringComparison.InvariantCultureIgnoreCase))
                {
                    // A cMP starts a new payment, so vMP and cAdmC must follow their cMP within
                    // the same MP to land on the right entry.
                    if (oNoDest.Name.Equals("cmp", StringComparison.InvariantCultureIgnoreCase))
                    {
                        addPgt();
                        oPGT[oPGT.Length - 1].cMP = oNoDest.InnerText.Trim();
                    }
                    else if (oNoDest.Name.Equals("vmp", StringComparison.InvariantCultureIgnoreCase))
                        oPGT[oPGT.Length - 1].vMP = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("cadmc", StringComparison.InvariantCultureIgnoreCase))
                        oPGT[oPGT.Length - 1].cAdmC = oNoDest.InnerText.Trim();
                }
                else if (oNo.Name.Equals("infadic", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("infcpl", StringComparison.InvariantCultureIgnoreCase))
                        oINF.infCpl = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("obsfisco", StringComparison.InvariantCultureIgnoreCase))
                        oINF.obsFisco = oNoDest.InnerText.Trim();

                }
            }

        }

        /// <summary>
        /// Walks down from SignedInfo until it reaches a Reference node, whose DigestValue child is
        /// stored in oINF. Other children of Reference are not visited.
        /// </summary>
        private void VerificarePreencherTagsSignature(XmlNode oNo)
        {

            foreach (System.Xml.XmlNode oNoDest in oNo.ChildNodes)
            {

                if (oNo.Name.Equals("reference", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("digestvalue", StringComparison.InvariantCultureIgnoreCase))
                        oINF.DigestValue = oNoDest.InnerText.Trim();
                }
                else
                    VerificarePreencherTagsSignature(oNoDest);

            }

        }

        /// <summary>
        /// Reads only the ide children of the sale file. tpAmb overwrites the value from the
        /// cancellation document, and the serial and QR signature go to the Canc fields used by the
        /// cancellation block of ExtratoSAT.
        /// </summary>
        private void VerificarePreencherTagsVendas(XmlNode oNo)
        {

            foreach (System.Xml.XmlNode oNoDest in oNo.ChildNodes)
            {

                if (oNo.Name.Equals("ide", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (oNoDest.Name.Equals("nseriesat", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.nserieSATCanc = oNoDest.InnerText.Trim();

                    else if (oNoDest.Name.Equals("tpamb", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.tpAmb = oNoDest.InnerText.Trim();
                    else if (oNoDest.Name.Equals("assinaturaqrcode", StringComparison.InvariantCultureIgnoreCase))
                        oIDE.assinaturaQRCODECanc = oNoDest.InnerText.Trim();
                }

            }

        }


        #endregion

        #endregion

    }
}
