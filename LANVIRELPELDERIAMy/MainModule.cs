/*
 * Reads command-line options and an archive path, lists the archive's entries and keeps those
 * whose extension is in the GDI+ image set. It then extracts a sample of them, decodes each one's
 * pixel size and reduces the sizes to one representative width and height. Main compares that size
 * against an optional height or width limit and returns the resulting code as the exit code.
 * Option values are stored in static fields, which must be set before the archive is opened and
 * RarPath must be set before any extraction.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using static Logic.CommandlineParser.Arguments;
using System.IO;
using System.Collections.Generic;
using System.Drawing;

namespace LANVIREL.PELDERIA
{
    internal static class MainModule
    {
        /// <summary>
        /// Each entry pairs the single-character key that Main indexes with long names; the
        /// trailing number is 1 for the options whose Params Main reads and 0 for the flag checked
        /// only through Exists.
        /// </summary>
        private static readonly SplitInfo CommandlineParameterSet = new NamedParameterInfo[] { new NamedParameterInfo('r', "rar", 1), new NamedParameterInfo('h', new string[] { "lh", "limitheight" }, 1), new NamedParameterInfo('w', new string[] { "lw", "limitwidth" }, 1), new NamedParameterInfo('c', new string[] { "ct", "count" }, 1), new NamedParameterInfo('d', "dbg", 0) };

        /// <summary>
        /// Number of image entries requested from the sampling call; can be overridden by the count
        /// option.
        /// </summary>
        private static int ctSampling = 10;

        private static bool isDebug = false;

        /// <summary>
        /// A negative value disables the height check; only an explicit option makes it zero or
        /// positive.
        /// </summary>
        private static int nLimitHeight = -1;

        private static int nLimitWidth = -1;

        private static string strRarPath = "";

        private static string strArcPath = "";

        [STAThread()]
        public static int Main(string[] aryCmdArgs)
        {
            // Any exception during parsing, such as Conversions.ToInteger rejecting a non-numeric
            // limit, ends the run with INVALID_BOOT_OPTION.
            try
            {
                var cmdp = new Parameter.Collection(CommandlineParameterSet, aryCmdArgs);
                if (0 < cmdp['r'].Params.Count)
                {
                    strRarPath = cmdp['r'].Params[0];
                }

                // Only one limit is applied: height wins when it has at least as many values as
                // width, so passing both sets only nLimitHeight.
                if (0 < cmdp['h'].Params.Count && cmdp['w'].Params.Count <= cmdp['h'].Params.Count)
                {
                    nLimitHeight = Conversions.ToInteger(cmdp['h'].Params[0]);
                }
                else if (0 < cmdp['w'].Params.Count)
                {
                    nLimitWidth = Conversions.ToInteger(cmdp['w'].Params[0]);
                }

                if (0 < cmdp['c'].Params.Count)
                {
                    ctSampling = Conversions.ToInteger(cmdp['c'].Params[0]);
                }

                if (0 < cmdp['d'].Exists)
                {
                    isDebug = true;
                }

                // The first existing file among the values under the '\0' key becomes the archive;
                // if none exists, strArcPath keeps its initial value.
                if (0 < cmdp['\0'].Params.Count)
                {
                    foreach (var strArc in cmdp['\0'].Params)
                    {
                        if (File.Exists(strArc))
                        {
                            strArcPath = strArc;
                            break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                return (int)AppBase.RESULT.INVALID_BOOT_OPTION;
            }

            var cfg = AppBase.ArchiveOptionConfigCollection.ArchiveOptionConfig(strArcPath);
            // A null config means the path's extension matched no archive handler.
            if (cfg is null)
                return (int)AppBase.RESULT.INVALID_FILE_EXT;
            var arch = cfg.CreateProcess();

            // keyは拡張子で検索する
            var extImgSet = new Logic.FileSystem.Extention.Collection(Logic.Graphics.GDIPlusExtentions);
            // Set before GetEntryList and Extract so the archive process can use the configured
            // path.
            AppBase.Archive.RarOptionConfig.RarPath = strRarPath;

            int ret;
            if (arch is null)
            {
                ret = (int)AppBase.RESULT.INVALID_FILE_EXT;
            }
            else
            {
                // エントリ内の拡張子で検索する
                string[] aryEntries = null;
                // GetEntryList fills aryEntries through the ref argument and reports its outcome
                // as a RESULT.
                ret = (int)arch.GetEntryList(ref aryEntries, strArcPath);
                if (ret == (int)AppBase.RESULT.OK)
                {
                    var lstIntersection = Logic.FileSystem.Path.GetIntersectCollection(aryEntries, extImgSet);
                    // Cleared so that an empty intersection skips extraction and leaves ret at OK.
                    aryEntries = null;
                    if (lstIntersection is object && 0 < lstIntersection.Count)
                    {
                        aryEntries = Logic.Math.Statistics.GetDawnSampling(lstIntersection.ToArray(), ctSampling);
                    }

                    if (aryEntries is object && 0 < aryEntries.Length)
                    {
                        var lstImg = new List<Size>(aryEntries.Length);
                        foreach (var strEntry in aryEntries)
                        {
                            // Extract assigns the stream through ref; it stays null when nothing
                            // was produced.
                            MemoryStream s = null;
                            var ret2 = arch.Extract(ref s, strEntry, strArcPath);
                            switch (ret2)
                            {
                                case AppBase.RESULT.OK:
                                    {
                                        var size = GetImageSizeFromStream(s);
                                        // Entries whose data did not decode to a positive size are
                                        // not counted.
                                        if (size.IsEmpty == false)
                                        {
                                            lstImg.Add(size);
                                            Console.Out.WriteLine(strEntry + " : " + "(" + size.Width + "x" + size.Height + ")");
                                        }

                                        break;
                                    }

                                default:
                                    {
                                        Console.Out.WriteLine(strEntry + " : " + AppBase.ResultMessage(ret2));
                                        break;
                                    }
                            }

                            // Closes whatever stream was assigned, even after a failed result.
                            if (s is object)
                            {
                                s.Close();
                            }
                        }

                        if (0 < lstImg.Count)
                        {
                            int[] aryIW = new int[lstImg.Count];
                            int[] aryIH = new int[lstImg.Count];
                            for (int i = 0; i < lstImg.Count; i++)
                            {
                                aryIW[i] = lstImg[i].Width;
                                aryIH[i] = lstImg[i].Height;
                            }

                            var sW = new Logic.Math.Statistics.AutoHistogram<int>(aryIW);
                            var sH = new Logic.Math.Statistics.AutoHistogram<int>(aryIH);
                            var size = default(Size);
                            // Uses the average of the mode bins, falling back to the plain average
                            // when no bins exist; Math.Round rounds halves to even, so 933.5
                            // becomes 934.
                            if (sW.ModeBins is null || sW.ModeBins.Count <= 0)
                            {
                                size.Width = (int)Math.Round(Logic.Math.Average(aryIW));
                            }
                            else
                            {
                                size.Width = (int)Math.Round(sW.ModeBins.Average());
                            }

                            if (sH.ModeBins is null || sH.ModeBins.Count <= 0)
                            {
                                size.Height = (int)Math.Round(Logic.Math.Average(aryIH));
                            }
                            else
                            {
                                size.Height = (int)Math.Round(sH.ModeBins.Average());
                            }

                            Console.Out.WriteLine("ModeAverage : " + "(" + size.Width + "x" + size.Height + ")");
                            // 判定
                            if (0 <= nLimitHeight && nLimitHeight <= size.Height)
                                ret = 1;
                            if (0 <= nLimitWidth && nLimitWidth <= size.Width)
                                ret = 1;
                        }
                        else
                        {
                            // When no sampled entry decoded, the file is reported with OK.
                            ret = (int)AppBase.RESULT.OK;
                        }
                    }
                }
            }

            // OK is printed as a target file; every other code is printed with its result message.
            Console.Out.WriteLine("(" + ret + ") " + (ret == (int)AppBase.RESULT.OK ? "Target File" : AppBase.ResultMessage((AppBase.RESULT)ret)));
            return ret;
        }

        /// <summary>
        /// Returns the decoded image's dimensions, or an empty Size when decoding fails or either
        /// dimension is not positive.
        /// </summary>
        private static Size GetImageSizeFromStream(Stream s)
        {
            var img = default(Image);
            var size = default(Size);
            try
            {
                // Rewinds so decoding starts at the first byte whatever position the extraction
                // left.
                s.Position = 0;
                img = Image.FromStream(s);
                if (0 < img.Width && 0 < img.Height)
                {
                    size.Width = img.Width;
                    size.Height = img.Height;
                }
            }
            catch (Exception)
            {
                size = default;
            }
            finally
            {
                // The image is disposed on both the success and failure paths; the stream is left
                // to the caller to close.
                if (img is object)
                {
                    img.Dispose();
                }
            }

            return size;
        }
    }
}
