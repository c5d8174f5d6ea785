/*
 * Runs as a helper process that another process drives through named memory-mapped files and named
 * mutexes. Main counts which mode switch appears most often on the command line. It then either
 * copies a shared buffer to standard output (PipeMode) or reads a list of command lines, runs each
 * one and hands the collected output back through a new shared buffer (CmdListMode). Both modes
 * end with the same handshake: release a completion mutex, then acquire and release a second,
 * separately named mutex. ConsoleOutListner fills ReceiveOutputList while CmdListMode runs
 * commands, and CmdListMode reads it once afterwards; exceptions that reach Main are written to a
 * log file beside the executable.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Text;
using System.Threading;

using static Logic.Threading;
using static Logic.String;
using static Logic.CommandlineParser.Arguments;
using Microsoft.VisualBasic;
using Names = LANVIREL.PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile;

namespace LANVIREL.PELDERIA
{
    internal static class MainModule
    {

        /// <summary>
        /// Holds child-process output for CmdListMode. Each non-blank line is stored with a '\0'
        /// and a line break after it, and the buffer is never cleared, so it holds the output of
        /// every command run in this process.
        /// </summary>
        static StringBuilder ReceiveOutputList = new StringBuilder();
        /// <summary>
        /// Handles OutputDataReceived. Every line, blank ones included, is echoed to this process's
        /// standard output, but only non-blank lines go into ReceiveOutputList; for the line "ok"
        /// the buffer gains "ok\0" followed by Environment.NewLine.
        /// </summary>
        public static void ConsoleOutListner(object o,DataReceivedEventArgs args)
        {
            if(!string.IsNullOrWhiteSpace(args.Data))
            {
                ReceiveOutputList.AppendLine(args.Data + "\0");
            };
            Console.Out.WriteLine(args.Data);
        }
        [STAThread()]
        public static int Main(string[] args)
        {
            // Starts at the enum's default value; it only matters once some mode has at least one
            // hit.
            AppBase.PipeStarter.Mode Mode = default;

            Exception Exception = null;
            // Stays INVALID_BOOT_OPTION if an exception escapes before a mode method returns, so a
            // logged failure exits with that code.
            int ExitCode = (int)AppBase.RESULT.INVALID_BOOT_OPTION;

            try
            {
                Parameter.Collection Params = new Parameter.Collection(AppBase.PipeStarter.ModeArgumentParameterSet, args);
                int HitCount = 0;
                // The mode whose argument code was seen the most times wins; ties keep the earlier
                // enum value, and no hits at all yields INVALID_BOOT_OPTION.
                foreach (AppBase.PipeStarter.Mode m in Enum.GetValues(typeof(AppBase.PipeStarter.Mode)))
                {
                    int _p = Params[AppBase.PipeStarter.ModeArgumentParams[m].Code].Exists;
                    if (HitCount < _p)
                    {
                        HitCount = _p;
                        Mode = m;
                    }
                }
                if (HitCount <= 0)
                {
                    ExitCode = (int)AppBase.RESULT.INVALID_BOOT_OPTION;
                }
                else
                {
                    // Any mode besides the four listed falls to default and also reports
                    // INVALID_BOOT_OPTION.
                    switch (Mode)
                    {
                        case AppBase.PipeStarter.Mode.ExecCommandList:
                        case AppBase.PipeStarter.Mode.ScanCommandList:
                            {
                                ExitCode = CmdListMode(Mode);
                                break;
                            }

                        case AppBase.PipeStarter.Mode.SizedBinary:
                        case AppBase.PipeStarter.Mode.UnicodeTextList:
                            {
                                ExitCode = PipeMode(Mode);
                                break;
                            }

                        default:
                            {
                                ExitCode = (int)AppBase.RESULT.INVALID_BOOT_OPTION;
                                break;
                            }
                    }
                }
            }
            catch (Exception ex)
            {
                Exception = ex;
            }

            // Only exceptions from parsing or from CmdListMode get here, because PipeMode swallows
            // its own.
            if (Exception is object)
            {
                string AppPath = System.Reflection.Assembly.GetEntryAssembly().Location;
                // The name joins the entry assembly's file name without extension and the current
                // local time into Exception_<name>_yyyyMMdd_HHmmss.txt, and StreamWriter with
                // append false overwrites a file of the same name.
                string ErrorLogPath = "Exception_" + Path.GetFileNameWithoutExtension(AppPath) + DateAndTime.Now.ToString("_yyyyMMdd_HHmmss") + ".txt";
                ErrorLogPath = Path.Combine(Path.GetDirectoryName(AppPath), ErrorLogPath);

                string message = string.Format("Exception happened. Check error log.{0}{1}", Constants.vbCrLf, ErrorLogPath);

                string log = null;

                try
                {
                    // If formatting or writing fails, the catch below shows the log text on the
                    // console in place of the path, provided that text was built.
                    log = FromException(Exception);

                    using (var sw = new StreamWriter(ErrorLogPath, false))
                        sw.Write(log);
                }
                catch (Exception)
                {
                    message = "Log Create Error.";
                    if(!string.IsNullOrWhiteSpace(log))
                    {
                        message += "\r\n" + log;
                    }
                }

                Console.WriteLine("Exception Happened.");
                Console.Write(message);
                // Blocks until a line arrives on standard input before the exit code is returned.
                Console.ReadLine();
            };
            return ExitCode;
        }

        /// <summary>
        /// Copies the map named by MapName to standard output and always returns 0. Failures while
        /// opening or reading the map are ignored, and the completion handshake still runs after
        /// them; failures in the handshake are ignored as well.
        /// </summary>
        public static int PipeMode(AppBase.PipeStarter.Mode Mode)
        {
            Mutex CompleteFlagMutex = null, CompleteCatchMutex = null;

            try
            {

                // Taken before the map is opened and released below only after reading has
                // finished.
                CompleteFlagMutex = CreateOrWaitMutex(Names.ReadCompleteFlagName);
                try
                {
                    using (MemoryMappedFile MemoryFile = MemoryMappedFile.OpenExisting(Names.MapName))
                    {
                        using (MemoryMappedViewStream view = MemoryFile.CreateViewStream())
                        {

                            switch (Mode)
                            {
                                case AppBase.PipeStarter.Mode.SizedBinary:
                                    {
                                        byte[] Bytes, lengthbyte;

                                        lengthbyte = new byte[4];
                                        // The first 4 bytes hold the payload length, which
                                        // BitConverter decodes in this machine's byte order; for
                                        // example, bytes 05 00 00 00 on a little-endian machine
                                        // give a 5-byte payload that is read right after them.
                                        view.Read(lengthbyte, 0, lengthbyte.Length);

                                        Bytes = new byte[BitConverter.ToInt32(lengthbyte, 0)];

                                        view.Read(Bytes, 0, Bytes.Length);
                                        // The bytes go to the raw standard output stream, which
                                        // bypasses Console.Out's text encoding.
                                        using (Stream stdout = Console.OpenStandardOutput())
                                        {
                                            using (BinaryWriter bw = new BinaryWriter(stdout))
                                                bw.Write(Bytes);
                                            break;
                                        }
                                    }

                                case AppBase.PipeStarter.Mode.UnicodeTextList:
                                    {
                                        using (var sr = new StreamReader(view, Encoding.Unicode))
                                        {

                                            while (true)
                                            {
                                                string s = sr.ReadLine();
                                                if (s == null)
                                                    break;
                                                // Each line is cut at its first '\0', and any line
                                                // that is empty or whitespace after the cut is
                                                // dropped; for example, "abc\0\0\0" prints "abc".
                                                s = s.Split('\0')[0];
                                                if (!string.IsNullOrWhiteSpace(s))
                                                {
                                                    Console.Out.WriteLine(s);
                                                }
                                            }
                                        }

                                        break;

                                    }
                            }
                        }
                    }
                }
                catch (Exception)
                {
                }
                // PallingWaitMutexExist returns the catch mutex or null. When it is null, the
                // read-complete mutex is never released here and is only disposed in finally.
                CompleteCatchMutex = PallingWaitMutexExist(Names.ReadCompleteCatchFlagName);
                if (CompleteCatchMutex is object)
                {
                    if (CompleteFlagMutex is object)
                    {
                        // ReleaseMutex requires the calling thread to own the mutex, so this step
                        // relies on CreateOrWaitMutex having left it owned.
                        CompleteFlagMutex.ReleaseMutex();
                        CompleteFlagMutex.Dispose();

                        CompleteFlagMutex = null;
                    }

                    // Blocks until this process acquires the catch mutex, then hands it straight
                    // back.
                    CompleteCatchMutex.WaitOne();

                    CompleteCatchMutex.ReleaseMutex();
                    CompleteCatchMutex.Dispose();

                    CompleteCatchMutex = null;
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (CompleteFlagMutex is object)
                    CompleteFlagMutex.Dispose();

                if (CompleteCatchMutex is object)
                    CompleteCatchMutex.Dispose();
            }
            return 0;

        }
        /// <summary>
        /// Reads the command list from CommandListMapName, then runs each command with its standard
        /// output captured. It publishes the captured text in a newly created map and performs the
        /// PipeMode handshake on the console-buffer mutex names. In exec mode it returns 0 unless a
        /// command fails to start or run; in scan mode it returns 0 on the first success, or
        /// otherwise the OR of all exit codes.
        /// </summary>
        public static int CmdListMode(AppBase.PipeStarter.Mode Mode)
        {
            int ExitCode = 0;

            Mutex writecompletemutex = null, completecatchmutex = null;
            MemoryMappedFile mmf = null;

            List<string> p_Cmdl = new();
            //Read
            // Reading the command list is mandatory: a failure propagates to Main, which writes
            // an error log.
            try
            {
                mmf = MemoryMappedFile.OpenExisting(Names.CommandListMapName);
                using (MemoryMappedViewStream view = mmf.CreateViewStream())
                {
                    using (var sr = new StreamReader(view, Encoding.Unicode))
                    {

                        while (true)
                        {
                            string s = sr.ReadLine();
                            if (s == null)
                                break;
                            s = s.Split('\0')[0];
                            if (!string.IsNullOrWhiteSpace(s))
                            {
                                p_Cmdl.Add(s);
                            }
                        }
                    }
                }
            }
            finally
            {
                // The list is already in memory, so the map is released here; the variable is
                // reused below for the output map.
                if (mmf is not null)
                    mmf.Dispose();
            }

            try
            {
                CommandInfo CmdInfo = new CommandInfo();
                int PrevExit = 0;
                foreach (string cmd in p_Cmdl)
                {
                    // The parse result supplies the program path and the argument string for the
                    // child.
                    CommandInfo.ParseResult PResult = CmdInfo.Parse(cmd);
                    Process pr = new Process();
                    pr.StartInfo.FileName = PResult.Result.Process;
                    pr.StartInfo.Arguments = PResult.Result.Arguments;
                    // Output redirection requires UseShellExecute to be false; BeginOutputReadLine
                    // then raises ConsoleOutListner once for each line.
                    pr.StartInfo.UseShellExecute = false;
                    pr.StartInfo.RedirectStandardOutput = true;
                    pr.OutputDataReceived += ConsoleOutListner;
                    pr.Start();
                    pr.BeginOutputReadLine();
                    // The parameterless WaitForExit also waits until the redirected output has
                    // been read to its end, so all of this command's lines are in
                    // ReceiveOutputList before the next command starts.
                    pr.WaitForExit();
                    if (Mode == AppBase.PipeStarter.Mode.ScanCommandList)
                    {
                        PrevExit = pr.ExitCode;
                        // For example, exit codes 1 and then 2 with no success give an ExitCode of
                        // 3.
                        ExitCode |= pr.ExitCode;
                    }

                    pr.Dispose();
                    // In scan mode the list stops at the first command that exits
                    // with 0, and the overall result becomes 0. Otherwise ExitCode holds
                    // the OR of all exit codes seen. In the other mode PrevExit stays 0
                    // but the condition also requires scan mode, so every command
                    // runs.
                    if (Mode == AppBase.PipeStarter.Mode.ScanCommandList && PrevExit == 0)
                    {
                        ExitCode = 0;
                        break;
                    }
                }
            }
            catch (Exception)
            {
                // A failure while starting or waiting on a command keeps an earlier
                // nonzero code and only otherwise reports ARCHIVE_SCAN_PROCESS_ERR.
                if (ExitCode == 0)
                {
                    ExitCode = (int)AppBase.RESULT.ARCHIVE_SCAN_PROCESS_ERR;
                }
            }

            try
            {
                string ReceiveOutput = ReceiveOutputList.ToString();
                if (string.IsNullOrWhiteSpace(ReceiveOutput))
                {
                    // An empty capture becomes a single '\0', so the map is created with a size of
                    // 2 bytes rather than 0, which CreateNew rejects.
                    ReceiveOutput = new string('\0', 1);
                }

                // The map is sized to the exact UTF-16 byte count; for example, "ab\0" followed by
                // a two-character line break is 5 characters, or 10 bytes.
                mmf = MemoryMappedFile.CreateNew(Names.CommandListConsoleBufferMapName, Encoding.Unicode.GetBytes(ReceiveOutput).Length);
                using (MemoryMappedViewStream view = mmf.CreateViewStream())
                {
                    // No byte-order mark, so the text fills the map exactly as sized.
                    using (var sw = new StreamWriter(view, new UnicodeEncoding(false, false)))
                        sw.Write(ReceiveOutput);
                }
                // Any exception from here on is not caught in this method and reaches Main. The
                // output map is disposed only in finally, so it still exists while this handshake
                // runs.
                writecompletemutex = CreateOrWaitMutex(Names.CommandListConsoleBufferWriteCompleteFlagName);
                completecatchmutex = PallingWaitMutexExist(Names.CommandListConsoleBufferWriteCompleteCatchFlagName);
                if (completecatchmutex is object)
                {
                    if (writecompletemutex is object)
                    {
                        // Releasing the write-complete mutex before waiting on the catch mutex
                        // matches the order PipeMode uses.
                        writecompletemutex.ReleaseMutex();
                        writecompletemutex.Dispose();

                        writecompletemutex = null;
                    }

                    completecatchmutex.WaitOne();

                    completecatchmutex.ReleaseMutex();
                    completecatchmutex.Dispose();

                    completecatchmutex = null;
                }


            }
            finally
            {
                if (writecompletemutex is object)
                    writecompletemutex.Dispose();

                if (completecatchmutex is object)
                    completecatchmutex.Dispose();

                // This also disposes the map if CreateNew or the write failed after the list map
                // had already been released, because the variable then still refers to the list
                // map.
                if (mmf is not null)
                {
                    mmf.Dispose();
                }
            }

            return ExitCode;
        }
    }
}
