/*
 * Runs the built LANVIRELPELDERIAMy.exe under mono as a child process against small zip and rar
 * books made in a temp folder. The tests check the printed per-image sizes, the mode average and
 * the exit code. The rar tool is a script under stubs, run with python3, both to pack archives and
 * as the program's -r path.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.IO.Compression;
using Xunit;

public class ImageSizeCheckTests
{
    static readonly string Exe = AppDomain.CurrentDomain.BaseDirectory;
    static readonly string Rar = FindRar();

    /// <summary>
    /// Climbs parent folders from the test output folder until one holds stubs/rar.
    /// </summary>
    static string FindRar()
    {
        var d = new DirectoryInfo(Exe);
        while (!File.Exists(Path.Combine(d.FullName, "stubs", "rar"))) d = d.Parent;
        return Path.Combine(d.FullName, "stubs", "rar");
    }

    static (int code, string output) Run(string args)
    {
        var psi = new ProcessStartInfo("mono", "LANVIRELPELDERIAMy.exe " + args)
        {
            WorkingDirectory = Exe,
            UseShellExecute = false,
            RedirectStandardOutput = true,
        };
        using (var p = Process.Start(psi))
        {
            // Stdout is read to the end before waiting, so a full pipe cannot stall the child.
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return (p.ExitCode, output);
        }
    }

    /// <summary>A book of two 40x120 images (PNG and JPEG), one 60x90 PNG and a text file, packed as zip or rar.</summary>
    static string MakeBook(string kind)
    {
        // Each call uses a fresh GUID-named folder; callers delete it after the run.
        string root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        string book = Path.Combine(root, "book");
        Directory.CreateDirectory(book);
        using (var b = new Bitmap(40, 120)) { b.Save(Path.Combine(book, "a.png"), ImageFormat.Png); b.Save(Path.Combine(book, "b.jpg"), ImageFormat.Jpeg); }
        using (var b = new Bitmap(60, 90)) b.Save(Path.Combine(book, "c.png"), ImageFormat.Png);
        File.WriteAllText(Path.Combine(book, "notes.txt"), "text");
        string arc = Path.Combine(root, "book." + kind);
        if (kind == "zip")
        {
            using (var z = ZipFile.Open(arc, ZipArchiveMode.Create))
                foreach (var f in Directory.GetFiles(book)) z.CreateEntryFromFile(f, Path.GetFileName(f));
        }
        else
        {
            // A nonzero exit from the packing script fails the test before the program is run.
            var p = Process.Start(new ProcessStartInfo("python3", $"\"{Rar}\" a -ep1 -r -m3 -mt2 \"{arc}\" \"book/*\"") { WorkingDirectory = root, UseShellExecute = false, RedirectStandardOutput = true });
            p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            Assert.Equal(0, p.ExitCode);
        }
        return arc;
    }

    /// <summary>
    /// The images are 40x120, 40x120 and 60x90; the default sample of 10 covers all three, and the
    /// mode is 40x120. -h 100 gives 100 ≤ 120, so the result is 1; -h 121 exceeds 120, so it is 0;
    /// -w 40 gives 40 ≤ 40, so it is 1.
    /// </summary>
    [Theory]
    [InlineData("zip", "-h 100", 1)]
    [InlineData("rar", "-h 100", 1)]
    [InlineData("zip", "-h 121", 0)]
    [InlineData("rar", "-w 40", 1)]
    public void SampledSizesAndModeDecideTheExitCode(string kind, string limit, int expected)
    {
        string arc = MakeBook(kind);
        var (code, output) = Run($"-r \"{Rar}\" {limit} \"{arc}\"");
        // Deleted before the asserts so a failing check still removes the temp folder.
        Directory.Delete(Path.GetDirectoryName(arc), true);
        Assert.Equal(expected, code);
        Assert.Contains("a.png : (40x120)", output);
        Assert.Contains("b.jpg : (40x120)", output);
        Assert.Contains("c.png : (60x90)", output);
        Assert.DoesNotContain("notes.txt", output);
        Assert.Contains("ModeAverage : (40x120)", output);
        Assert.Contains($"\n({expected}) ", output);
    }

    /// <summary>
    /// On Unix, a negative return is seen modulo 256, e.g. −113 reads as 143. A bad -h value and a
    /// .txt target both return before anything is printed; a missing rar tool fails the listing,
    /// and its code is printed.
    /// </summary>
    [Theory]
    [InlineData("-h abc", "book.zip", 256 - 113, "")]
    [InlineData("-h 100", "notes.txt", 256 - 114, "")]
    [InlineData("-h 100", "book.rar", 256 - 123, "(-123)")]
    public void ErrorsEndWithTheirResultCode(string limit, string file, int expected, string printed)
    {
        string arc = MakeBook(file == "book.rar" ? "rar" : "zip");
        string target = Path.Combine(Path.GetDirectoryName(arc), file == "notes.txt" ? "book/notes.txt" : file);
        string rar = file == "book.rar" ? "/nonexistent/rar" : Rar;
        var (code, output) = Run($"-r \"{rar}\" {limit} \"{target}\"");
        Directory.Delete(Path.GetDirectoryName(arc), true);
        Assert.Equal(expected, code);
        // Takes the first token of the final "(code) message" line; empty output gives "".
        Assert.Equal(printed, output.Split(' ')[0].Trim());
    }
}
