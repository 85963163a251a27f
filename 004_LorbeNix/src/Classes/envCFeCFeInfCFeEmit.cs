#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class envCFeCFeInfCFeEmit {
        
        public string CNPJ;
        
        public string xNome;
        
        public string xFant;
        
        public envCFeCFeInfCFeEmitEnderEmit enderEmit;
        
        public string IE;
        
        public string IM;
        
        public string cRegTrib;
        
        public string cRegTribISSQN;
        
        public string indRatISSQN;
    }
}
