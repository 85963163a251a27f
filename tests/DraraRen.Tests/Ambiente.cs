using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DraraRen.Classes;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DraraRen.Tests
{
    /// <summary>
    /// One working folder for the whole run, laid out as the start command lays it: the settings of
    /// 002_DraraRen/run and the SAT device stand-in as .\dllsat.dll. Publicas.sWinDir is the
    /// current folder at its first use, so the folder is set before anything touches Auxiliares.
    /// </summary>
    static class Ambiente
    {
        public static readonly string Raiz;
        public static readonly string Pasta;

        static Ambiente()
        {
            Raiz = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(Raiz, "DraraRen.slnx")))
                Raiz = Path.GetDirectoryName(Raiz.TrimEnd('/'));
            Pasta = Path.Combine(Path.GetTempPath(), "drararen-" + Guid.NewGuid().ToString("N").Substring(0, 8));
            Directory.CreateDirectory(Pasta);
            foreach (var sIni in Directory.GetFiles(Path.Combine(Raiz, "002_DraraRen", "run"), "*.*"))
                if (sIni.EndsWith(".ini", StringComparison.OrdinalIgnoreCase))
                    File.Copy(sIni, Path.Combine(Pasta, Path.GetFileName(sIni)));
            File.Copy(Path.Combine(Raiz, "stubs", "out", "dllsat.dll"), Path.Combine(Pasta, "dllsat.dll"));
            Directory.SetCurrentDirectory(Pasta);
            Auxiliares.Publicas.Ambiente(string.Empty);
        }

        /// <summary>
        /// Writes the request, runs it through clsDraraRen.fncMain as frmMain does in a single run
        /// and gives back the lines of the .RSP beside it.
        /// </summary>
        public static string[] Executar(string sTpInt, string sRequisicao)
        {
            string sArquivo = Path.Combine(Pasta, "req" + Guid.NewGuid().ToString("N").Substring(0, 6) + ".txt");
            File.WriteAllText(sArquivo, sRequisicao.Replace("\n", "\r\n"), Encoding.Default);
            var oCOM = new clsDraraRen();
            oCOM.ParamTpInt = sTpInt;
            oCOM.TpInt = oCOM.StrToEnumTpInt(oCOM.ParamTpInt);
            oCOM.ArquivoTextoENV = sArquivo;
            oCOM.ArquivoTextoRSP = Path.ChangeExtension(sArquivo, ".RSP");
            using (var rtb = new RichTextBox())
                oCOM.fncMain(rtb);
            return File.ReadAllLines(oCOM.ArquivoTextoRSP, Encoding.Default);
        }

        public static string Dados(string sNome) => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", sNome);
    }
}
