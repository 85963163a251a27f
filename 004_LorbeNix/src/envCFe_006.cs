/*
 * Classes here share names with those of LorbeNix.Classes but are separate types. A short name in
 * this namespace resolves to the LorbeNix class first and only otherwise, through the using, to
 * LorbeNix.Classes. The XmlType names ending in 006 keep the XML type names of the two sets apart.
 */
#pragma warning disable 1591

namespace LorbeNix {
    using System.Xml.Serialization;
    using LorbeNix.Classes;

    // Sale and cancel documents of layouts 0.06/0.07 (XmlSerializer), which CarregarClasseVenda_007
    // and CarregarClasseCancelamento_007 fill by their short names. Only the groups whose choice
    // enums differ from layout 0.08 stand here; the others are those of LorbeNix.Classes.

    [XmlRoot("envCFe")]
    public partial class envCFe_006 {
        /// <summary>
        /// Resolves to LorbeNix.envCFeCFe below, not the one of layout 0.08.
        /// </summary>
        [XmlArrayItem("CFe", IsNullable=false)]
        public envCFeCFe[] LoteCFe;
    }

    [XmlRoot("cancCFe")]
    public partial class cancCFe_006 {
        /// <summary>
        /// No cancel group is redeclared here, so this root shares cancCFeCFeCanc with layout 0.08.
        /// </summary>
        [XmlArrayItem("CFeCanc", IsNullable=false)]
        public cancCFeCFeCanc[] LoteCFeCanc;
    }

    [XmlType("envCFeCFe006", AnonymousType=true)]
    public partial class envCFeCFe {
        public envCFeCFeInfCFe infCFe;
    }

    [XmlType("envCFeCFeInfCFe006", AnonymousType=true)]
    public partial class envCFeCFeInfCFe {
        /// <summary>
        /// entrega, det, pgto and infAdic resolve to LorbeNix.Classes; total resolves to the class
        /// below.
        /// </summary>
        public envCFeCFeInfCFeIde ide;
        public envCFeCFeInfCFeEmit emit;
        public envCFeCFeInfCFeDest dest;
        public envCFeCFeInfCFeEntrega entrega;
        /// <summary>
        /// XmlElement on an array writes one det element per item, with no wrapper.
        /// </summary>
        [XmlElement("det")]
        public envCFeCFeInfCFeDet[] det;
        public envCFeCFeInfCFeTotal total;
        public envCFeCFeInfCFePgto pgto;
        public envCFeCFeInfCFeInfAdic infAdic;
        [XmlAttribute()]
        public string versaoDadosEnt;
    }

    [XmlType("envCFeCFeInfCFeDest006", AnonymousType=true)]
    public partial class envCFeCFeInfCFeDest {
        [XmlElement("CNPJ", typeof(string))]
        [XmlElement("CPF", typeof(string))]
        [XmlChoiceIdentifier("ItemElementName")]
        public string Item;
        /// <summary>
        /// ItemChoiceType of cancCFe.cs, whose members CNPJ and CPF are the element names
        /// themselves.
        /// </summary>
        [XmlIgnore()]
        public ItemChoiceType ItemElementName;
        public string xNome;
    }

    [XmlType("envCFeCFeInfCFeTotal006", AnonymousType=true)]
    public partial class envCFeCFeInfCFeTotal {
        public envCFeCFeInfCFeTotalDescAcrEntr DescAcrEntr;
        public string vCFeLei12741;
    }

    [XmlType("envCFeCFeInfCFeTotalDescAcrEntr006", AnonymousType=true)]
    public partial class envCFeCFeInfCFeTotalDescAcrEntr {
        [XmlElement("vAcresSubtot", typeof(string))]
        [XmlElement("vDescSubtot", typeof(string))]
        [XmlChoiceIdentifier("ItemElementName")]
        public string Item;
        /// <summary>
        /// Uses its own enum ItemChoiceType1, not ItemChoiceTypeTotal of layout 0.08.
        /// </summary>
        [XmlIgnore()]
        public ItemChoiceType1 ItemElementName;
    }

    /// <summary>Subtotal discount or surcharge.</summary>
    [XmlType(IncludeInSchema=false)]
    public enum ItemChoiceType1 {
        vAcresSubtot,
        vDescSubtot,
    }
}
