/*
 * Plain holders, one class per group of the CF-e XML, for the values read from a sale or cancel
 * document. Every field except clsIde.mod is a string, so numbers, dates and times keep the
 * document's own text, and nothing here checks or converts them.
 */
namespace clsSATImprime.Classes
{
    /// <summary>
    /// Data that clsLerXML reads from a CF-e (sale or cancel) to build the receipt lines.
    /// </summary>
    internal class clsDet
    {
        public string Id, chCanc, dEmi, hEmi, versao, versaoDadosEnt, versaoSB;
    }

    internal class clsIde
    {
        /// <summary>
        /// Holds the kind of XML as clsLerXML's enum rather than as text.
        /// </summary>
        public clsLerXML.eTipoXML mod;
        public string CNPJ, assinaturaQRCODE, assinaturaQRCODECanc, cDV, cNF, cUF, dEmi, hEmi, nCFe,
                      nserieSAT, nserieSATCanc, numeroCaixa, signAC, tpAmb;
    }

    internal class clsEmit
    {
        public string CEP, CNPJ, IE, IM, cRegTrib, cRegTribISSQN, indRatISSQN, nro, xBairro, xCpl, xFant,
                      xLgr, xMun, xNome;
    }

    internal class clsDest
    {
        public string CNPJ, CPF, xNome;
    }

    internal class clsinfAdic
    {
        public string DigestValue, infCpl, obsFisco;
    }

    internal class clsTotal
    {
        public string vAcresSubtot, vCFe, vCFeLei12741, vDesc, vDescSubtot, vOutro, vProd, vTroco;
    }

    internal class clsPgto
    {
        public string cAdmC, cMP, vMP;
    }

    internal class clsProd
    {
        public string CFOP, NCM, cEAN, cProd, indRegra, nItem, qCom, uCom, vDesc, vItem, vItem12741, vOutro,
                      vProd, vRatAcr, vRatDesc, vUnCom, xCampoDet, xProd, xTextoDet;
    }
}
