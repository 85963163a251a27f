/*
 * Maps the layout 0.08 sale document onto classes that XmlSerializer turns into XML. Each public
 * field becomes an element of the same name, written in declaration order, so moving a field moves
 * its element, and a null field is left out. In choice groups, the child's element name comes from
 * the runtime type of an object field (PIS, COFINS) or from an enum selector that is not itself
 * written (DescAcrEntr). Amounts and codes are strings and are written exactly as given.
 */
#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;

    // Sale document of layout 0.08 (CF-e, XmlSerializer): the root and the groups the other files
    // of this folder name, in the element order of the CF-e layout, with the members clsSAT sets.

    [XmlRoot("envCFe")]
    public partial class envCFe {
        /// <summary>
        /// Written as a LoteCFe element that wraps one CFe element per array entry;
        /// IsNullable=false means a null entry gets no xsi:nil element.
        /// </summary>
        [XmlArrayItem("CFe", IsNullable=false)]
        public envCFeCFe[] LoteCFe;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFe {
        public envCFeCFeInfCFe infCFe;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeEmitEnderEmit {
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeEntrega {
        /// <summary>
        /// Six address elements in this order; any left null are omitted.
        /// </summary>
        public string xLgr;
        public string nro;
        public string xCpl;
        public string xBairro;
        public string xMun;
        public string UF;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDet {
        public envCFeCFeInfCFeDetProd prod;
        public envCFeCFeInfCFeDetImposto imposto;
        public string infAdProd;
        /// <summary>
        /// nItem is written as an attribute of det, not as a child element.
        /// </summary>
        [XmlAttribute()]
        public string nItem;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetProdObsFiscoDet {
        public string xTextoDet;
        /// <summary>
        /// xCampoDet goes into an attribute, while xTextoDet stays a child element.
        /// </summary>
        [XmlAttribute()]
        public string xCampoDet;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoICMSICMS00 {
        public string Orig;
        public string CST;
        public string pICMS;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoICMSICMS40 {
        public string Orig;
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoICMSICMSSN102 {
        public string Orig;
        public string CSOSN;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoICMSICMSSN900 {
        /// <summary>
        /// Unlike ICMSSN102, this group also carries pICMS after CSOSN.
        /// </summary>
        public string Orig;
        public string CSOSN;
        public string pICMS;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoISSQN {
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPIS {
        /// <summary>
        /// The element written depends on the object's class: an envCFeCFeInfCFeDetImpostoPISPISNT
        /// instance becomes a PISNT element. At most one child is written, and an object of a class
        /// not listed makes serialization throw.
        /// </summary>
        [XmlElement("PISAliq", typeof(envCFeCFeInfCFeDetImpostoPISPISAliq))]
        [XmlElement("PISQtde", typeof(envCFeCFeInfCFeDetImpostoPISPISQtde))]
        [XmlElement("PISNT", typeof(envCFeCFeInfCFeDetImpostoPISPISNT))]
        [XmlElement("PISSN", typeof(envCFeCFeInfCFeDetImpostoPISPISSN))]
        [XmlElement("PISOutr", typeof(envCFeCFeInfCFeDetImpostoPISPISOutr))]
        public object Item;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISPISAliq {
        /// <summary>
        /// Amounts and rates go out verbatim, so the caller's text must already be in the layout's
        /// format.
        /// </summary>
        public string CST;
        public string vBC;
        public string pPIS;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISPISQtde {
        public string CST;
        public string qBCProd;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISPISNT {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISPISSN {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISPISOutr {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoPISST {
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINS {
        /// <summary>
        /// Same selection as PIS: the class of Item picks among the five COFINS elements.
        /// </summary>
        [XmlElement("COFINSAliq", typeof(envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq))]
        [XmlElement("COFINSQtde", typeof(envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde))]
        [XmlElement("COFINSNT", typeof(envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT))]
        [XmlElement("COFINSSN", typeof(envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN))]
        [XmlElement("COFINSOutr", typeof(envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr))]
        public object Item;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSCOFINSAliq {
        public string CST;
        public string vBC;
        public string pCOFINS;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSCOFINSQtde {
        public string CST;
        public string qBCProd;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSCOFINSNT {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSCOFINSSN {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSCOFINSOutr {
        public string CST;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImpostoCOFINSST {
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeTotal {
        public envCFeCFeInfCFeTotalDescAcrEntr DescAcrEntr;
        /// <summary>
        /// Written after DescAcrEntr, as the field order makes it.
        /// </summary>
        public string vCFeLei12741;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeTotalDescAcrEntr {
        /// <summary>
        /// Both choices are strings, so the type cannot pick the name; ItemElementName does. With
        /// ItemElementName set to vDescSubtot and Item set to "1.50", the output is a vDescSubtot
        /// element holding 1.50. Left unset, the selector is 0, which is vAcresSubtot.
        /// </summary>
        [XmlElement("vAcresSubtot", typeof(string))]
        [XmlElement("vDescSubtot", typeof(string))]
        [XmlChoiceIdentifier("ItemElementName")]
        public string Item;
        /// <summary>
        /// Read by the serializer to name Item, but never written itself.
        /// </summary>
        [XmlIgnore()]
        public ItemChoiceTypeTotal ItemElementName;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFePgto {
        /// <summary>
        /// No wrapper: each entry is a separate MP element directly under pgto, unlike LoteCFe.
        /// </summary>
        [XmlElement("MP")]
        public envCFeCFeInfCFePgtoMP[] MP;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFePgtoMP {
        public string cMP;
        public string vMP;
        public string cAdmC;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeInfAdic {
        public string infCpl;
    }

    [XmlType(AnonymousType=true)]
    public partial class envCFeCFeInfCFeObsFisco {
    }

    /// <summary>Which element the buyer's document goes in (clsSAT writes the lower-case names).</summary>
    [XmlType(IncludeInSchema=false)]
    public enum ItemChoiceTypeDest {
        /// <summary>
        /// XmlEnum ties the lower-case members to the element names CNPJ and CPF, which is the
        /// match a choice selector needs.
        /// </summary>
        [XmlEnum("CNPJ")]
        cnpj,
        [XmlEnum("CPF")]
        cpf,
    }

    /// <summary>Subtotal discount or surcharge.</summary>
    [XmlType(IncludeInSchema=false)]
    public enum ItemChoiceTypeTotal {
        /// <summary>
        /// Member names equal the element names of DescAcrEntr, which the choice needs.
        /// </summary>
        vAcresSubtot,
        vDescSubtot,
    }
}
