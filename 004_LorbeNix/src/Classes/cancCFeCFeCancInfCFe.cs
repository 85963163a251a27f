#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class cancCFeCFeCancInfCFe {
        
        public string dEmi;
        
        public string hEmi;
        
        public cancCFeCFeCancInfCFeIde ide;
        
        public cancCFeCFeCancInfCFeEmit emit;
        
        public cancCFeCFeCancInfCFeDest dest;
        
        public cancCFeCFeCancInfCFeTotal total;
        
        [System.Xml.Serialization.XmlArrayItemAttribute("obsFisco", IsNullable=false)]
        public cancCFeCFeCancInfCFeObsFisco[] infAdic;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string versao;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Id;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string chCanc;
    }
}
