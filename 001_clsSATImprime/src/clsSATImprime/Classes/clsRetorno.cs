namespace clsSATImprime.Classes
{
    /// <summary>
    /// Result of the last printing step, shared by every printer class; Codigo and Mensagem of
    /// SATImprime read it back.
    /// </summary>
    public static class clsRetorno
    {
        public static string Codigo;
        public static string Mensagem;
    }
}
