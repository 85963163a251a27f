/*
 * Static result fields that fncMain resets before each integration run.
 */
namespace DraraRen.Classes
{
    public static class clsRetorno
    {
        public static string Codigo;
        public static string Mensagem;
        public static string[] asRetAC;
    }
}
