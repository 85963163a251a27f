#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class envCFeCFeInfCFeDetProd {
        
        public string cProd;
        
        public string cEAN;
        
        public string xProd;
        
        public string NCM;
        
        public string CEST;
        
        public string CFOP;
        
        public string uCom;
        
        public string qCom;
        
        public string vUnCom;
        
        public string vProd;
        
        public string indRegra;
        
        public string vDesc;
        
        public string vOutro;
        
        public string vItem;
        
        public string vRatDesc;
        
        public string vRatAcr;
        
        [System.Xml.Serialization.XmlElementAttribute("obsFiscoDet")]
        public envCFeCFeInfCFeDetProdObsFiscoDet[] obsFiscoDet;
    }
}
