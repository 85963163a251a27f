/*
 * Declares static P/Invoke entry points into one native printer library, each returning an int
 * from the native side. PrtPrinterCreatorA takes the handle by ref so the native code can write
 * it. That handle is then passed as the first argument to every other call, such as opening a
 * port, printing text, barcodes or images, and closing the port.
 */
using System;
using System.Runtime.InteropServices;

namespace Elgin
{
    public class InterfaceElginNF
    {
        /// <summary>
        /// The library is found by this file name on first call rather than when the class loads.
        /// No CharSet is set, so string arguments use the default ANSI marshaling.
        /// </summary>
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrinterCreatorA(ref IntPtr point, string name);

        /// <summary>
        /// Expects the handle that PrtPrinterCreatorA wrote, and passes the port string unchanged
        /// to the native code.
        /// </summary>
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPortOpenA(IntPtr point, string port);

        /// <summary>
        /// Takes the same handle that PrtPortOpenA used.
        /// </summary>
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPortClose(IntPtr point);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrinterInitialize(IntPtr point);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrintBarCode(IntPtr handle, int bcType, string bcData, int width, int height, int alignment, int hriPosition);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrintText(IntPtr point, string text, int aligments, int attributes, int textsize);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrintDataInPageMode(IntPtr point);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSelectPageMode(IntPtr point);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetPrintAreaInPageMode(IntPtr point, int horizontal, int vertical, int width, int height);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtCancelPrintDataInPageMode(IntPtr point);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSelectPrintDirectionInPageMode(IntPtr point, int direction);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetCharacterSet(IntPtr point, int characterset);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetAbsolutePrintPosition(IntPtr point, int position);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetAbsoluteVerticalPrintPositionInPageMode(IntPtr point, int position);

        /// <summary>
        /// Every declaration returns a plain int that nothing in this class checks, so callers must
        /// read it themselves.
        /// </summary>
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrintSymbolA(IntPtr point, int types, string bcdata, int errlevel, int width, int height, int aligments);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetTextBold(IntPtr point,int bold);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetTextFont(IntPtr point, int font);

        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtPrintNVImageCompatible(IntPtr point, int imageNo,int scalemode);


        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSelectStandardMode(IntPtr point);
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtSetTextLineSpace(IntPtr point,int Linespace);
        [DllImport(@"ELGIN(MD5).dll")]
        public static extern int PrtFeedLine(IntPtr point, int nfeed);
    }
}
