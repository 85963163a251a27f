#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class envCFeCFeInfCFe {
        
        public envCFeCFeInfCFeIde ide;
        
        public envCFeCFeInfCFeEmit emit;
        
        public envCFeCFeInfCFeDest dest;
        
        public envCFeCFeInfCFeEntrega entrega;
        
        [System.Xml.Serialization.XmlElementAttribute("det")]
        public envCFeCFeInfCFeDet[] det;
        
        public envCFeCFeInfCFeTotal total;
        
        public envCFeCFeInfCFePgto pgto;
        
        public envCFeCFeInfCFeInfAdic infAdic;
        
        [System.Xml.Serialization.XmlElementAttribute("obsFisco")]
        public envCFeCFeInfCFeObsFisco[] obsFisco;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string versao;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string versaoDadosEnt;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string versaoSB;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Id;
    }
}
