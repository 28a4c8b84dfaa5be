/*
 * Prints an award certificate from two text files: a key=value data file in the config directory
 * and a layout file named on the command line. Main loads the data into dAutoTable and
 * dAutoArrayTable, reads offset, font and version settings from the layout, picks A4 paper and a
 * printer, then starts printing. On each page, pd_PrintPage rereads the layout and sends every
 * "文字列" entry to one of the Draw methods. Those methods share margin, strFontName, CfgVersion and
 * pageTransform, and each stretched draw restores pageTransform. When the data's "type" is 2, a
 * second page prints with the dConvTable entries for the 複１ and 複２ names swapped.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;
using EventManage;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Drawing.Text;
using System.IO;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace PrintAward
{
    [StandardModule]
    internal sealed class PrintMain
    {
        /// <summary>
        /// Path of the layout file given as the only command-line argument; Main reads it once for
        /// settings and pd_PrintPage reads it again on every page for the strings to draw.
        /// </summary>
        private static string ElravanConfig;
        /// <summary>
        /// Starts true and is cleared after the first page when the data's type is 2, so a run
        /// prints at most two pages; nothing sets it back.
        /// </summary>
        private static bool isFirstPage = true;
        /// <summary>
        /// Default font family; a "フォント" value replaces it only when it exactly matches an
        /// installed family name.
        /// </summary>
        private static string strFontName = "ＭＳ 明朝";
        /// <summary>
        /// Offset from the "オフセット" layout line, in page millimetres: [0] is added to every x and
        /// [1] to every y. It stays 0,0 when the line is missing or is not two numbers.
        /// </summary>
        private static int[] margin = new int[2];
        /// <summary>
        /// Maps layout names beginning with "&amp;" to keys of the data tables; CreateConvTable
        /// fills it and pd_PrintPage rewrites some entries for the second page.
        /// </summary>
        private static Dictionary<string, string> dConvTable = new Dictionary<string, string>();
        /// <summary>
        /// First value for each key in the data file, including the "print" and "type" keys that
        /// Main and pd_PrintPage read.
        /// </summary>
        private static Dictionary<string, string> dAutoTable = new Dictionary<string, string>();
        /// <summary>
        /// Layout "version" value; above 1 it switches DrawJustify to the FontWidthFix alignment
        /// style.
        /// </summary>
        private static int CfgVersion = 1;
        /// <summary>
        /// Keys that occur more than once in the data file, with all their values in file order,
        /// the first included; each such key is also in dAutoTable with its first value.
        /// </summary>
        private static Dictionary<string, List<string>> dAutoArrayTable = new Dictionary<string, List<string>>();
        /// <summary>The page's own transform, put back after each stretched string.</summary>
        private static Matrix pageTransform;

        [STAThread]
        public static void Main()
        {
            Common.GetConfig();
            // CreateConvTable uses Add, so it must run only once per process; a second call would
            // throw on the duplicate keys.
            PrintMain.CreateConvTable();
            string fname = Common.ConfigDir + "\\賞状.txt";
            try
            {
                string[] commandLineArgs = Environment.GetCommandLineArgs();
                // GetCommandLineArgs puts the program path at index 0, so exactly one user
                // argument is required; any other count ends the program without a message.
                if (commandLineArgs.Length != 2)
                    return;
                ElravanConfig = commandLineArgs[1];
                if (!File.Exists(ElravanConfig))
                    return;
                // A missing data file, or a read error in CreateAutoTable, ends the run before any
                // printer is touched.
                if (!File.Exists(fname) || !PrintMain.CreateAutoTable(fname))
                    return;
                bool layoutRead = true;
                StreamReader streamReader = null;
                try
                {
                    streamReader = new StreamReader(ElravanConfig, Common.ste);
                    while (!streamReader.EndOfStream)
                    {
                        // Lines without "=" are skipped; index 1 is only the text between the
                        // first and second "=".
                        string[] strArray = streamReader.ReadLine().Split('=');
                        if (strArray.Length >= 2)
                        {
                            if (Operators.CompareString(strArray[0], "オフセット", false) == 0)
                            {
                                // For example, "オフセット=3,-2" sets margin to {3,-2}, which moves
                                // every drawn item 3 mm right and 2 mm up.
                                strArray = strArray[1].Split(',');
                                if (strArray.Length == 2 && Information.IsNumeric(strArray[0]) && Information.IsNumeric(strArray[1]))
                                    PrintMain.margin = new int[2]
                                    {
                      Conversions.ToInteger(strArray[0]),
                      Conversions.ToInteger(strArray[1])
                                    };
                            }
                            else if (Operators.CompareString(strArray[0], "フォント", false) == 0)
                            {
                                InstalledFontCollection installedFontCollection = new InstalledFontCollection();
                                FontFamily[] fontFamilyArray = installedFontCollection.Families;
                                int upperBound = fontFamilyArray.Length - 1;
                                int index = 0;
                                while (index <= upperBound)
                                {
                                    if (Operators.CompareString(fontFamilyArray[index].Name, strArray[1], false) == 0)
                                    {
                                        PrintMain.strFontName = strArray[1];
                                        break;
                                    }
                                    checked { ++index; }
                                }
                            }
                            else if (Operators.CompareString(strArray[0].ToLower(), "version", false) == 0 && Information.IsNumeric(strArray[1]))
                                PrintMain.CfgVersion = Conversions.ToInteger(strArray[1]);
                        }
                    }
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Exception exception = ex;
                    // A read error leaves layoutRead false, so nothing prints; any settings parsed
                    // before the error are kept but never used.
                    layoutRead = false;
                    Common.Log("Error: " + exception.Message, Common.PathToName(Application.ExecutablePath, true), true, exception);
                    ProjectData.ClearProjectError();
                }
                if (streamReader != null)
                    streamReader.Close();
                if (!layoutRead)
                    return;
                PrintDocument pd = new PrintDocument();
                // StandardPrintController prints without the progress dialog that the default
                // controller shows.
                pd.PrintController = new StandardPrintController();
                PaperSize paperSize = null;
                PrinterSettings printerSettings = pd.PrinterSettings;
                foreach (PaperSize paperSize1 in printerSettings.PaperSizes)
                {
                    // Takes the first paper whose name contains "A4" (case-sensitive); if there is
                    // none, the printer's default size stays.
                    if (Operators.LikeString(paperSize1.PaperName, "*A4*", CompareMethod.Binary))
                    {
                        paperSize = paperSize1;
                        break;
                    }
                }
                if (paperSize != null)
                    pd.DefaultPageSettings.PaperSize = paperSize;
                pd.DefaultPageSettings.Landscape = false;
                pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);
                // Prints at once, with no dialog, when the data's "print" value exactly equals an
                // installed printer name; otherwise control falls through to the print dialog.
                foreach (string allString in PrinterSettings.InstalledPrinters)
                {
                    if (!PrintMain.dAutoTable.ContainsKey("print") || Operators.CompareString(allString, PrintMain.dAutoTable["print"], false) != 0)
                        continue;
                    pd.PrinterSettings.PrinterName = PrintMain.dAutoTable["print"];
                    pd.Print();
                    return;
                }
                // Cancelling the dialog ends the program without printing.
                if (new PrintDialog()
                {
                    UseEXDialog = true,
                    Document = pd
                }.ShowDialog() != DialogResult.OK)
                    return;
                pd.Print();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                Common.Log("Error: " + exception.Message, Common.PathToName(Application.ExecutablePath, true), true, exception);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Draws one page. It places "文字列" layout lines in page millimetres and resolves each
        /// source field to text or a list, then chooses a Draw method from which of term and x2 are
        /// zero. At the end it decides whether a second page follows.
        /// </summary>
        private static void pd_PrintPage(object sender, PrintPageEventArgs e)
        {
            e.Graphics.PageUnit = GraphicsUnit.Millimeter;
            // Mono (libgdiplus) places and measures text in points whatever the page unit, so there
            // a world scale from millimetres to points stands in for the unit. The page's Graphics
            // keeps the transform of the page before, so the scale is set afresh on each page.
            if (Type.GetType("Mono.Runtime") != null)
            {
                e.Graphics.PageUnit = GraphicsUnit.Point;
                e.Graphics.ResetTransform();
                e.Graphics.ScaleTransform(72f / 25.4f, 72f / 25.4f);
            }
            // Captured after the Mono scaling, so restoring it after a stretched string keeps that
            // millimetre scale.
            PrintMain.pageTransform = e.Graphics.Transform;
            StreamReader streamReader = null;
            try
            {
                string[] strArray;
                // The file is reopened on every page, so the second page draws the same entries,
                // now resolved through the swapped dConvTable.
                streamReader = new StreamReader(ElravanConfig, Common.ste);
                while (!streamReader.EndOfStream)
                {
                    strArray = streamReader.ReadLine().Split('=');
                    if (strArray.Length >= 2 && Operators.CompareString(strArray[0], "文字列", false) == 0)
                    {
                        // The seven fields are x, y, height, width, term, x2 and source, all in
                        // millimetres before the margin is added; a line with any other count is
                        // skipped.
                        string[] fields = strArray[1].Split(',');
                        if (fields.Length == 7)
                        {
                            string text = "";
                            string key = "";
                            List<string> values = null;
                            if (PrintMain.dConvTable.ContainsKey(fields[6]))
                            {
                                key = PrintMain.dConvTable[fields[6]];
                            }
                            else if (fields[6].StartsWith("&"))
                            {
                                key = fields[6].Substring(1);
                            }
                            // dAutoArrayTable is checked first, so a repeated data key is always
                            // drawn as a list; text stays empty, so nothing else is drawn for that
                            // line.
                            if (PrintMain.dAutoArrayTable.ContainsKey(key))
                            {
                                values = PrintMain.dAutoArrayTable[key];
                                PrintMain.DrawArray(e.Graphics, values, Conversions.ToSingle(fields[0]), Conversions.ToSingle(fields[1]), Conversions.ToSingle(fields[2]), Conversions.ToSingle(fields[3]), Conversions.ToSingle(fields[4]), Conversions.ToSingle(fields[5]));
                            }
                            else if (PrintMain.dAutoTable.ContainsKey(key))
                            {
                                text = PrintMain.dAutoTable[key];
                            }
                            else
                            {
                                // A named key that is in neither table skips the whole line.
                                if (Operators.CompareString(key, "", false) != 0)
                                    continue;
                                // With no "@" the source is printed literally. Otherwise each part
                                // is either a name looked up in the tables or literal text. For
                                // example, "A@&x@B" with data x=1 gives "A1B".
                                string[] parts = fields[6].Split('@');
                                if (parts.Length < 2)
                                {
                                    text = fields[6];
                                }
                                else
                                {
                                    bool missing = false;
                                    int upperBound = parts.Length - 1;
                                    for (int i = 0; i <= upperBound; i = checked(i + 1))
                                    {
                                        if (PrintMain.dConvTable.ContainsKey(parts[i]))
                                        {
                                            key = PrintMain.dConvTable[parts[i]];
                                        }
                                        else if (parts[i].StartsWith("&"))
                                        {
                                            key = parts[i].Remove(0, 1);
                                        }
                                        else
                                        {
                                            text += parts[i];
                                            continue;
                                        }
                                        // One missing name drops the whole string instead of
                                        // printing the rest.
                                        if (!PrintMain.dAutoTable.ContainsKey(key))
                                        {
                                            missing = true;
                                            break;
                                        }
                                        text += PrintMain.dAutoTable[key];
                                    }
                                    if (missing)
                                        continue;
                                }
                            }
                            // An empty result draws nothing, for example when the data value is
                            // empty.
                            if (Operators.CompareString(text, "", false) != 0)
                            {
                                // If x2 is zero, characters are left-aligned with a fixed term
                                // step. If term is zero, the text is justified between x and x2.
                                // If both are set, DrawLeftAndJustify chooses.
                                if (Conversions.ToDouble(fields[5]) == 0.0)
                                {
                                    PrintMain.DrawLeftAlign(e.Graphics, text, Conversions.ToSingle(fields[0]), Conversions.ToSingle(fields[1]), Conversions.ToSingle(fields[2]), Conversions.ToSingle(fields[3]), Conversions.ToSingle(fields[4]));
                                }
                                else if (Conversions.ToDouble(fields[4]) == 0.0)
                                {
                                    PrintMain.DrawJustify(e.Graphics, text, Conversions.ToSingle(fields[0]), Conversions.ToSingle(fields[1]), Conversions.ToSingle(fields[2]), Conversions.ToSingle(fields[3]), Conversions.ToSingle(fields[5]));
                                }
                                else
                                {
                                    PrintMain.DrawLeftAndJustify(e.Graphics, text, Conversions.ToSingle(fields[0]), Conversions.ToSingle(fields[1]), Conversions.ToSingle(fields[2]), Conversions.ToSingle(fields[3]), Conversions.ToSingle(fields[4]), Conversions.ToSingle(fields[5]));
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A bad number in any field stops the rest of the page, but what was already drawn
                // still prints.
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                Common.Log("Error: " + exception.Message, Common.PathToName(Application.ExecutablePath, true), true, exception);
                ProjectData.ClearProjectError();
            }
            if (streamReader != null)
                streamReader.Close();

            // With type 2 the second page swaps names: for example, "&選手名複１" now resolves to
            // "選手複２", so the two 複 value sets trade places on page two.
            if (PrintMain.isFirstPage && Conversions.ToDouble(PrintMain.dAutoTable["type"]) == 2.0)
            {
                e.HasMorePages = true;
                PrintMain.dConvTable["&選手名複１"] = "選手複２";
                PrintMain.dConvTable["&所属名複１"] = "所属複２";
                PrintMain.dConvTable["&選手名複２"] = "選手複１";
                PrintMain.dConvTable["&所属名複２"] = "所属複１";
                PrintMain.dConvTable["&選手複１"] = "選手複２";
                PrintMain.dConvTable["&所属複１"] = "所属複２";
                PrintMain.dConvTable["&選手複２"] = "選手複１";
                PrintMain.dConvTable["&所属複２"] = "所属複１";
                PrintMain.isFirstPage = false;
            }
            else
                e.HasMorePages = false;
        }

        /// <summary>
        /// Converts millimetres to points, e.g. 10 mm gives floor(720/25.4) = 28 pt. It then steps
        /// down by 0.5 pt until the width Utility.GetPrintWidth reports for "あ" is at most height.
        /// If no size fits, it returns a font height millimetres tall; the caller disposes it.
        /// </summary>
        private static Font GetFont(Graphics g, int height)
        {
            double points = Math.Floor(checked(height * 72) / 25.4);
            while ((double)(float)points > 0.0)
            {
                Font font = new Font(PrintMain.strFontName, (float)points);
                if (Utility.GetPrintWidth(g, "あ", font) <= (double)height)
                    return font;
                points = (float)((double)(float)points - 0.5);
            }
            return new Font(PrintMain.strFontName, (float)height, GraphicsUnit.Millimeter);
        }

        /// <summary>
        /// Draws one character at a time, advancing term millimetres each time. The font comes from
        /// the smaller of width and height, and the larger dimension is reached by stretching the
        /// Graphics.
        /// </summary>
        private static void DrawLeftAlign(Graphics g, string str, float x, float y, float height, float width, float term)
        {
            float size = Conversions.ToSingle(Interaction.IIf(width < height, (object)width, (object)height));
            Font font = PrintMain.GetFont(g, checked((int)Math.Round((double)size)));
            // Starts 0.17 of the size left of x, e.g. 1.7 mm for a 10 mm size.
            float posX = (float)((float)PrintMain.margin[0] + x - size * 0.17);
            float posY = y + (float)PrintMain.margin[1];
            if ((double)width < (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                // For height 20 and width 10 the y scale is 2, so posY 50 becomes 25 and lands
                // back at 50 after scaling, while each glyph is drawn twice as tall.
                g.ScaleTransform(1f, height / width);
                posY = (float)((double)posY * ((double)width / (double)height));
            }
            else if ((double)width > (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                // For width 20 and height 10 the x scale is 2, so posX and term are halved;
                // positions and steps keep their page meaning while glyphs are twice as wide.
                g.ScaleTransform(width / height, 1f);
                posX = (float)((double)posX * ((double)height / (double)width));
                term = (float)((double)term * ((double)height / (double)width));
            }
            // An empty string draws nothing.
            int index = checked(str.Length - 1);
            int startIndex = 0;
            while (startIndex <= index)
            {
                g.DrawString(Conversions.ToString(str[startIndex]), font, Brushes.Black, posX, posY);
                posX += term;
                checked { ++startIndex; }
            }
            // The page's transform is put back only when a stretch was applied.
            if ((double)width != (double)height)
                g.Transform = PrintMain.pageTransform;
            font.Dispose();
        }

        /// <summary>
        /// Fits the string between x and x2 with Utility.DrawJapaneseString inside a rectangle,
        /// shrinking the character width when the text would not fit. The stretch is the same as in
        /// DrawLeftAlign, and the rectangle is scaled back to compensate.
        /// </summary>
        private static void DrawJustify(Graphics g, string str, float x, float y, float height, float width, float x2)
        {
            string text = str;
            // IndexOf equals LastIndexOf when the string holds at most one such space (both are -1
            // when there is none). In that case spaces are left out of the length count, and
            // full-width spaces in str become half-width.
            if (text.IndexOf(" ") == text.LastIndexOf(" ") || text.IndexOf("　") == text.LastIndexOf("　"))
            {
                text = text.Trim().Replace(" ", "").Replace("　", "");
                str = str.Replace("　", " ");
            }
            // For example, width 10, 5 characters and a 40 mm span give 50 > 40, so width becomes
            // 10 × 40 / 50 = 8.
            if ((double)width * (double)text.Length > (double)x2 - (double)x)
                width = (float)((double)width * ((double)x2 - (double)x) / ((double)width * (double)text.Length));
            float size = Conversions.ToSingle(Interaction.IIf(width < height, (object)width, (object)height));
            Font font = PrintMain.GetFont(g, checked((int)Math.Round((double)size)));
            // The rectangle holds integers, so every edge is rounded to whole millimetres, e.g.
            // 12.6 becomes 13.
            Rectangle rectangle = default(Rectangle);
            rectangle.X = checked((int)Math.Round((double)PrintMain.margin[0] + (double)x - (double)size * 0.17));
            rectangle.Y = checked((int)Math.Round((double)((float)PrintMain.margin[1] + y)));
            rectangle.Height = checked((int)Math.Round((double)height));
            rectangle.Width = checked((int)Math.Round((double)x2 - (double)x));
            if ((double)width < (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                g.ScaleTransform(1f, height / width);
                // The y scale is height/width, so Y is multiplied by width/height so that the
                // rectangle lands at its page position once scaled.
                rectangle.Y = checked((int)Math.Round((double)((float)rectangle.Y * ((double)width / (double)height))));
            }
            else if ((double)width > (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                g.ScaleTransform(width / height, 1f);
                rectangle.X = checked((int)Math.Round((double)((float)rectangle.X * ((double)height / (double)width))));
                rectangle.Width = checked((int)Math.Round((double)((float)rectangle.Width * ((double)height / (double)width))));
            }
            Utility.TextAlignmentStyleInfo textAlignmentStyleInfo = default(Utility.TextAlignmentStyleInfo);
            textAlignmentStyleInfo.Style = (Utility.TextAlignmentStyle)Conversions.ToInteger(Interaction.IIf(PrintMain.CfgVersion > 1, (object)Utility.TextAlignmentStyle.FontWidthFix, (object)Utility.TextAlignmentStyle.Normal));
            Utility.DrawJapaneseString(g, str, font, Color.Black, (RectangleF)rectangle, textAlignmentStyleInfo);
            if ((double)width != (double)height)
                g.Transform = PrintMain.pageTransform;
            font.Dispose();
        }

        /// <summary>
        /// Used only by DrawArray and always draws with the Distributed style. The font comes from
        /// the larger of width and height, and the stretch directions are reversed from
        /// DrawJustify. Because DrawArray passes width equal to height, a stretch happens only when
        /// the shrink step narrows width.
        /// </summary>
        private static void DrawJustify2(Graphics g, string str, float x, float y, float height, float width, float x2)
        {
            string text = str;
            if (text.IndexOf(" ") == text.LastIndexOf(" ") || text.IndexOf("　") == text.LastIndexOf("　"))
            {
                text = text.Trim().Replace(" ", "").Replace("　", "");
                str = str.Replace("　", " ");
            }
            if ((double)width * (double)text.Length > (double)x2 - (double)x)
                width = (float)((double)width * ((double)x2 - (double)x) / ((double)width * (double)text.Length));
            float size = Conversions.ToSingle(Interaction.IIf(width > height, (object)width, (object)height));
            Font font = PrintMain.GetFont(g, checked((int)Math.Round((double)size)));
            Rectangle rectangle = default(Rectangle);
            rectangle.X = checked((int)Math.Round((double)PrintMain.margin[0] + (double)x - (double)size * 0.17));
            rectangle.Y = checked((int)Math.Round((double)((float)PrintMain.margin[1] + y)));
            rectangle.Height = checked((int)Math.Round((double)height));
            rectangle.Width = checked((int)Math.Round((double)x2 - (double)x));
            if ((double)width > (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                g.ScaleTransform(1f, height / width);
                rectangle.Y = checked((int)Math.Round((double)((float)rectangle.Y * ((double)width / (double)height))));
            }
            else if ((double)width < (double)height)
            {
                g.TextRenderingHint = TextRenderingHint.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                // Example: height 10 and 6 characters in 40 mm give width ≈ 6.67. The font stays
                // at 10 and x is scaled by 0.667, so rectangle X and Width are multiplied by 1.5
                // to keep their page position.
                g.ScaleTransform(width / height, 1f);
                rectangle.X = checked((int)Math.Round((double)((float)rectangle.X * ((double)height / (double)width))));
                rectangle.Width = checked((int)Math.Round((double)((float)rectangle.Width * ((double)height / (double)width))));
            }
            Utility.TextAlignmentStyleInfo textAlignmentStyleInfo = default(Utility.TextAlignmentStyleInfo);
            textAlignmentStyleInfo.Style = Utility.TextAlignmentStyle.Distributed;
            Utility.DrawJapaneseString(g, str, font, Color.Black, (RectangleF)rectangle, textAlignmentStyleInfo);
            if ((double)width != (double)height)
                g.Transform = PrintMain.pageTransform;
            font.Dispose();
        }

        /// <summary>
        /// Uses the fixed step when every character fits before x2. For example, with x 20, term 8
        /// and x2 70, five characters end at 60 and are left-aligned, while ten would end at 100
        /// and are justified between 20 and 70 instead.
        /// </summary>
        private static void DrawLeftAndJustify(Graphics g, string str, float x, float y, float height, float width, float term, float x2)
        {
            if ((double)x + (double)term * (double)str.Length <= (double)x2)
                PrintMain.DrawLeftAlign(g, str, x, y, height, width, term);
            else
                PrintMain.DrawJustify(g, str, x, y, height, width, x2);
        }

        /// <summary>
        /// Lays out list items left to right in cells width millimetres wide, separated by term,
        /// each drawn square at height by DrawJustify2. It starts a row height + 3 mm lower once
        /// the next start passes x2.
        /// </summary>
        private static void DrawArray(Graphics g, List<string> lst, float x, float y, float height, float width, float term, float x2)
        {
            int posX = checked((int)Math.Round((double)x));
            int upperBound = checked(lst.Count - 1);
            int index = 0;
            while (index <= upperBound)
            {
                PrintMain.DrawJustify2(g, lst[index], (float)posX, y, height, height, (float)posX + width);
                // posX is rounded to whole millimetres at every step, so fractional cell widths
                // drift.
                posX = checked((int)Math.Round((double)((float)posX + (width + term))));
                // The check runs after the advance. With x 10, width 30, term 5 and x2 80, items
                // start at 10, 45 and 80 (80 is not past 80), and the fourth starts the next row
                // at 10.
                if ((float)posX > x2)
                {
                    y += height + 3f;
                    posX = checked((int)Math.Round((double)x));
                }
                checked { ++index; }
            }
        }

        /// <summary>
        /// Page two changes these entries through the indexer, which, unlike Add, does not throw on
        /// an existing key.
        /// </summary>
        private static void CreateConvTable()
        {
            PrintMain.dConvTable.Add("&種目名", "種目");
            PrintMain.dConvTable.Add("&順位名", "順位");
            PrintMain.dConvTable.Add("&選手名単", "選手単");
            PrintMain.dConvTable.Add("&所属名単", "所属単");
            PrintMain.dConvTable.Add("&選手名複１", "選手複１");
            PrintMain.dConvTable.Add("&所属名複１", "所属複１");
            PrintMain.dConvTable.Add("&選手名複２", "選手複２");
            PrintMain.dConvTable.Add("&所属名複２", "所属複２");
            PrintMain.dConvTable.Add("&大会名称", "大会");
            PrintMain.dConvTable.Add("&開催年月日", "年月日");
            PrintMain.dConvTable.Add("&協会名", "協会");
            PrintMain.dConvTable.Add("&会長名", "会長");
        }

        /// <summary>
        /// Returns false on a read error, and the tables keep whatever was read before it. A line
        /// must split into exactly two parts on "=", so any value containing "=" is dropped. For
        /// repeated keys, "a=1", "a=2" and "a=3" leave dAutoTable a=1 and dAutoArrayTable
        /// a=[1,2,3].
        /// </summary>
        private static bool CreateAutoTable(string fname)
        {
            bool ok = true;
            StreamReader streamReader = null;
            try
            {
                streamReader = new StreamReader(fname, Common.ste);
                while (!streamReader.EndOfStream)
                {
                    string[] strArray = streamReader.ReadLine().Split('=');
                    if (strArray.Length == 2)
                    {
                        if (!PrintMain.dAutoTable.ContainsKey(strArray[0]))
                        {
                            PrintMain.dAutoTable.Add(strArray[0], strArray[1]);
                            continue;
                        }

                        if (!PrintMain.dAutoArrayTable.ContainsKey(strArray[0]))
                        {
                            List<string> strList = new List<string>();
                            strList.Add(PrintMain.dAutoTable[strArray[0]]);
                            strList.Add(strArray[1]);
                            PrintMain.dAutoArrayTable.Add(strArray[0], strList);
                            continue;
                        }

                        PrintMain.dAutoArrayTable[strArray[0]].Add(strArray[1]);
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                ok = false;
                Common.Log("Error: " + exception.Message, Common.PathToName(Application.ExecutablePath, true), true, exception);
                ProjectData.ClearProjectError();
            }
            if (streamReader != null)
                streamReader.Close();
            return ok;
        }
    }
}
