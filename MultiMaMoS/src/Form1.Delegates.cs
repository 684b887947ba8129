/*
 * Declares delegate types inside Form1 whose signatures pair a tree view, control, rich text box
 * or progress bar with the value to apply, a Product value type, and a static async helper that
 * reads one text file whole and prints it to the console; none of these members share state or
 * need a call order.
 */
namespace MultiMaMoS   
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.CodeDom.Compiler;
    using System.Runtime.CompilerServices;
    using System.Threading.Tasks;
    using System.Windows.Forms;
    using System.IO;

    public partial class Form1 : Form   
    {
        private delegate void tvAddNodeCallback(System.Windows.Forms.TreeView tView, System.Windows.Forms.TreeNode pNode, clsSEC nSec, bool bolReczny);

        /// <summary>
        /// As a struct, assigning a Product copies all five fields, and a default Product has null
        /// strings, zero price and stock, and available set to false.
        /// </summary>
        public struct Product
        {
            public string ProdID;
            public string prodDescription;
            public float listPrice;
            public bool available;
            public int minStock;
        }

        private delegate void SetCtrlStateCallback(System.Windows.Forms.Control ctrl, bool enabled);

        private delegate void SetProgressBarStyleCallBack(System.Windows.Forms.ToolStripProgressBar pb, bool isMarquee);

        private delegate void SetRtbTxtCallback(RichTextBox rtb, string text, bool isAppend);

        private delegate void SetTextCallback(System.Windows.Forms.Control ctrl, string text);

        private delegate void InitVsBarCallback(ToolStripProgressBar vs, int maxVal);

        private delegate void SetVsBarCallback(ToolStripProgressBar vs, int value);

        private delegate void SimpleCallback();

        /// <summary>
        /// The file name is relative, so it resolves against the process's current directory; the
        /// reader is created before the try, so a missing file throws from the constructor with
        /// nothing to dispose.
        /// </summary>
        private static async Task ReadAndDisplayFilesAsync()
        {
            string FileName;
            StreamReader SourceStream;
            char[] TextData;
            int Przeczytane;
            FileName = "TestFile1.txt";
            SourceStream = new StreamReader(FileName);
                try
                {
                    // Sizes the buffer to the stream length, so a 120-byte file gives 120 chars.
                    TextData = new char[(int)SourceStream.BaseStream.Length];
                    // The reader skips a byte order mark, so a UTF-8 file with one yields three
                    // chars fewer than its byte length.
                    Przeczytane = await SourceStream.ReadAsync(TextData, 0, (int)SourceStream.BaseStream.Length);
                }
                finally
                {
                    if (SourceStream != null)
                        SourceStream.Dispose();
                }
            // Runs after the finally block, so the reader is already disposed and only the chars
            // read are used: multi-byte characters make fewer chars than the file has bytes.
            Console.WriteLine(new string(TextData, 0, Przeczytane));
        }

    }
}
