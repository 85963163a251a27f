#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetImposto {
        
        public string vItem12741;
        
        [System.Xml.Serialization.XmlElementAttribute("ICMS", typeof(envCFeCFeInfCFeDetImpostoICMS))]
        [System.Xml.Serialization.XmlElementAttribute("ISSQN", typeof(envCFeCFeInfCFeDetImpostoISSQN))]
        public object Item;
        
        public envCFeCFeInfCFeDetImpostoPIS PIS;
        
        public envCFeCFeInfCFeDetImpostoPISST PISST;
        
        public envCFeCFeInfCFeDetImpostoCOFINS COFINS;
        
        public envCFeCFeInfCFeDetImpostoCOFINSST COFINSST;
    }
}
