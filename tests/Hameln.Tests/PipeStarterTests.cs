/*
 * Drives Hameln's Main through reflection on a long-running thread while each test plays the
 * calling program's side of the shared map and mutex handshake. A test writes NUL-terminated
 * UTF-16 lines into a named map, starts Main with the mode's argument code, and polls until Main's
 * completion mutex exists. It then reads any shared output, creates the catch mutex, and releases
 * both mutexes so that Main can return its exit code.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using LANVIREL.PELDERIA;
using Xunit;
using static Logic.Threading;
using Names = LANVIREL.PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile;

namespace Hameln.Tests
{
    /// <summary>
    /// Runs Hameln's Main on its own thread while the test takes the main program's side of the
    /// named maps and mutexes. One class, so the tests sharing those names never run together.
    /// </summary>
    public class PipeStarterTests
    {
        static readonly MethodInfo HamelnMain = Assembly.Load("Hameln").GetType("LANVIREL.PELDERIA.MainModule", true).GetMethod("Main");
        static readonly string NL = Environment.NewLine;

        static Task<int> Start(AppBase.PipeStarter.Mode mode) => Task.Factory.StartNew(
            () => (int)HamelnMain.Invoke(null, new object[] { new[] { "-" + AppBase.PipeStarter.ModeArgumentParams[mode].Code } }),
            TaskCreationOptions.LongRunning);

        static void Share(MemoryMappedFile map, string text)
        {
            using (var sw = new StreamWriter(map.CreateViewStream(), Encoding.Unicode)) sw.Write(text);
        }

        /// <summary>The side of AppBase.Tasks.vb (-e) and AppBase.ScanTask.vb (-c).</summary>
        static int RunList(AppBase.PipeStarter.Mode mode, List<string> output, params string[] cmds)
        {
            // Each command ends in a NUL before the newline, matching the reader, which keeps only
            // the text before the first NUL on each line.
            string list = string.Join("", Array.ConvertAll(cmds, c => c + "\0" + NL));
            using (var mmf = MemoryMappedFile.CreateNew(Names.CommandListMapName, Encoding.Unicode.GetBytes(list).Length))
            {
                Share(mmf, list);
                var exec = Start(mode);
                // Main takes this mutex only after writing the console buffer, so once it exists
                // the buffer is complete; a null result fails the test on the next line.
                Mutex written = PallingWaitMutexExist(Names.CommandListConsoleBufferWriteCompleteFlagName, 10, -1, () => exec.IsCompleted);
                Assert.NotNull(written);
                using (var map = MemoryMappedFile.OpenExisting(Names.CommandListConsoleBufferMapName))
                using (var sr = new StreamReader(map.CreateViewStream(), Encoding.Unicode))
                    for (string row; (row = sr.ReadLine()) != null;)
                        if (!string.IsNullOrWhiteSpace(row = row.Split('\0')[0])) output.Add(row);
                // The buffer is read before this mutex exists, while Main is still waiting for it
                // and so still holds the mapping open.
                Mutex caught = CreateOrWaitMutex(Names.CommandListConsoleBufferWriteCompleteCatchFlagName, -1);
                // WaitOne returns once Main sees the catch mutex and releases the write flag.
                // Releasing the catch mutex then lets Main finish.
                written.WaitOne(); written.ReleaseMutex(); written.Dispose();
                caught.ReleaseMutex(); caught.Dispose();
                return exec.Result;
            }
        }

        [Fact]
        public void ExecRunsEveryCommandAndSharesTheirOutput()
        {
            var output = new List<string>();
            // Exec mode does not combine exit codes, so the exit 5 still yields 0, and both
            // outputs arrive in command order.
            Assert.Equal(0, RunList(AppBase.PipeStarter.Mode.ExecCommandList, output, "/bin/echo first", "/bin/sh -c \"echo second; exit 5\""));
            Assert.Equal(new[] { "first", "second" }, output);
        }

        /// <summary>
        /// Traced: exits 1 and 2 OR to 3. In the second case, false sets 1, then true exits 0,
        /// which resets the result to 0 and stops the list before exit 4 runs.
        /// </summary>
        [Theory]
        [InlineData(3, "/bin/sh -c \"exit 1\"", "/bin/sh -c \"exit 2\"")]
        [InlineData(0, "false", "true", "/bin/sh -c \"exit 4\"")]
        public void ScanStopsAtFirstSuccessElseOrsExitCodes(int expected, params string[] cmds)
        {
            Assert.Equal(expected, RunList(AppBase.PipeStarter.Mode.ScanCommandList, new List<string>(), cmds));
        }

        /// <summary>The side of ArchiveInfoPanel.vb for -u.</summary>
        [Fact]
        public void TextListGoesToStdOutAndReleasesTheCaller()
        {
            // The space inside "b c.png" survives, because only text after a NUL is dropped.
            string list = "a.txt\0" + NL + "dir/b c.png\0" + NL;
            var saved = Console.Out;
            var captured = new StringWriter();
            using (var mmf = MemoryMappedFile.CreateNew(Names.MapName, Encoding.Unicode.GetBytes(list).Length))
            {
                Share(mmf, list);
                // Redirected before Main starts, because UnicodeTextList mode writes through
                // Console.Out; the finally block restores it even if an assert fails.
                Console.SetOut(captured);
                try
                {
                    var pipe = Start(AppBase.PipeStarter.Mode.UnicodeTextList);
                    Mutex sent = PallingWaitMutexExist(Names.ReadCompleteFlagName, 10, -1, () => pipe.IsCompleted);
                    Assert.NotNull(sent);
                    Mutex caught = CreateOrWaitMutex(Names.ReadCompleteCatchFlagName, -1);
                    sent.WaitOne(); sent.ReleaseMutex(); sent.Dispose();
                    caught.ReleaseMutex(); caught.Dispose();
                    Assert.Equal(0, pipe.Result);
                }
                finally { Console.SetOut(saved); }
            }
            Assert.Equal("a.txt" + NL + "dir/b c.png" + NL, captured.ToString());
        }
    }
}
