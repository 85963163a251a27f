#pragma warning disable 1591

namespace LorbeNix.Classes {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class cancCFeCFeCancInfCFeIde {
        
        public string cUF;
        
        public string cNF;
        
        public string mod;
        
        public string nserieSAT;
        
        public string nCFe;
        
        public string dEmi;
        
        public string hEmi;
        
        public string cDV;
        
        public string CNPJ;
        
        public string signAC;
        
        public string assinaturaQRCODE;
        
        public string numeroCaixa;
    }
}
