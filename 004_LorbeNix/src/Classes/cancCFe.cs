#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;

    // Cancel document of layout 0.08 (CFeCanc, XmlSerializer): the root and the groups the other
    // files of this folder name, which clsSAT creates empty.

    [XmlRoot("cancCFe")]
    public partial class cancCFe_008 {
        [XmlArrayItem("CFeCanc", IsNullable=false)]
        public cancCFeCFeCanc[] LoteCFeCanc;
    }

    [XmlType(AnonymousType=true)]
    public partial class cancCFeCFeCanc {
        public cancCFeCFeCancInfCFe infCFe;
    }

    [XmlType(AnonymousType=true)]
    public partial class cancCFeCFeCancInfCFeEmit {
    }

    [XmlType(AnonymousType=true)]
    public partial class cancCFeCFeCancInfCFeTotal {
    }

    [XmlType(AnonymousType=true)]
    public partial class cancCFeCFeCancInfCFeObsFisco {
    }

    /// <summary>Which element the buyer's document goes in.</summary>
    [XmlType(IncludeInSchema=false)]
    public enum ItemChoiceType {
        CNPJ,
        CPF,
    }
}
