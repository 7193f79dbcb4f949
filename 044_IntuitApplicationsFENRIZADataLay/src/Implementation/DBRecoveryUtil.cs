/*
 * Rebuilds a SQLite database file by having the sqlite3 command-line shell clone it into a sibling
 * file, then swapping that clone in under the original name. CloneAndReplaceUnEncryptedDataBase
 * checks the file and the tool, derives the clone path, runs the shell through RunCloneCommand and
 * RunCommands, and finally calls ReplaceDBFile. Failures surface as DBRecoveryException, with the
 * underlying exception as the inner one where there is one. The shell runs in the process's
 * current directory, so on Windows that directory must hold the tool.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Helper class to provide capabilities sqlite3.exe to recover database from a corruption
    /// </summary>
    public class DBRecoveryUtil
    {
        /// <summary>
        /// timeout is in milliseconds and goes to Process.WaitForExit. A timeout raised inside
        /// RunCommands reaches callers wrapped in the clone-command exception below.
        /// </summary>
        public void CloneAndReplaceUnEncryptedDataBase(string DBFileName, int timeout)
        {
            //for some reason, DB recovery utility requires full path of the DB file if not wont work
            DBFileName = Path.GetFullPath(DBFileName);

            if (!File.Exists(DBFileName))
                throw new DBRecoveryException("Target database file not found.");

            // The tool is looked up in the current directory, which is also the working directory
            // the commands run in, so both must be the app directory. Elsewhere than Windows the
            // system's sqlite3 is run from the PATH.
            if (!IsUnix && !File.Exists(Path.Combine(Environment.CurrentDirectory, "sqlite3.exe")))
                throw new DBRecoveryException("The tool \"sqlite3.exe\" not found in app directory.");

            string cloneFilePath;

            try
            {
                cloneFilePath = GetTargetDBFullPath(DBFileName);
            }
            catch(System.Exception e)
            {
                throw new DBRecoveryException("Unable to get clone file path from given db file path.", e);
            }

            try
            {
                // A clone left over from an earlier run is removed so the shell writes a fresh
                // file.
                if (File.Exists(cloneFilePath))
                    File.Delete(cloneFilePath);
                RunCloneCommand(DBFileName, cloneFilePath, timeout);
            }
            catch (System.Exception e)
            {
                throw new DBRecoveryException("Error occurred while executing clone command.", e);
            }

            // The shell's exit code is never read, so the clone file's presence is the only sign
            // that the command worked.
            if (!File.Exists(cloneFilePath))
                throw new DBRecoveryException("Command finished successfully but the clone file not found.");

            try
            {
                ReplaceDBFile(DBFileName, cloneFilePath);
            }
            catch(System.Exception e)
            {
                throw new DBRecoveryException("The existing database file cloned successfully but couldn't replace the original file with cloned", e);
            }
        }

        private static void ReplaceDBFile(string DBFileName, string cloneDB)
        {
            // A backup left from a previous run is cleared so the rename below cannot collide with
            // it.
            var keepOldActive = DBFileName + "_beforeclone";
            if (File.Exists(keepOldActive))
                File.Delete(keepOldActive);
            File.Move(DBFileName, DBFileName + "_beforeclone");
            // If this move throws, the original data remains under the _beforeclone name.
            File.Move(cloneDB, DBFileName);
            File.Delete(keepOldActive);
        }

        private static void RunCloneCommand(string DBFileName, string cloneDB, int timeout)
        {
            // On Windows these lines go to cmd.exe: the first starts sqlite3, which then reads the
            // two dot-commands from the same input. Forward slashes replace backslashes so the
            // quoted paths are not read as escape sequences.
            var cmds = new List<string>
            {
                "SQlite3.exe",
                ".open \"" + DBFileName.Replace('\\', '/') + "\"",
                ".clone \"" + cloneDB.Replace('\\', '/') + "\""

            };
            // sqlite3 itself reads the commands when there is no cmd.exe to start it.
            if (IsUnix)
                cmds.RemoveAt(0);
            RunCommands(cmds, Environment.CurrentDirectory, timeout);
        } //process clode

        private static bool IsUnix => Environment.OSVersion.Platform == PlatformID.Unix || Environment.OSVersion.Platform == PlatformID.MacOSX;

        private static string GetTargetDBFullPath(string DBFileName)
        {
            string ext = Path.GetExtension(DBFileName);
            // For C:\data\app.db the extension is .db and the bare name is app, which gives
            // C:\data\app_clone.db in the same folder.
            string cloneFile = Path.ChangeExtension(Path.GetFileNameWithoutExtension(DBFileName) + "_clone", ext);
            return Path.Combine(Path.GetDirectoryName(DBFileName), cloneFile);
        }

        class ProcessData
        {
            public string Error { get; set; }
            public string Output { get; set; }
            /// <summary>
            /// Used only in the timeout message. Lines from each stream are joined with no
            /// separators.
            /// </summary>
            public string Overall => $"Error: {Error}, Output: {Output}";
        }

        private static void RunCommands(List<string> cmds, string workingDirectory, int processTimeout)
        {
            var p = new Process();
            var info = new ProcessStartInfo
            {
                FileName = IsUnix ? "sqlite3" : "cmd.exe",
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                UseShellExecute = false,
                WorkingDirectory = workingDirectory,
                CreateNoWindow = true,
                WindowStyle = ProcessWindowStyle.Hidden
            };
            p.StartInfo = info;

            p.Start();
            var pd = new ProcessData();
            
            // The handlers are attached before the asynchronous reads begin, so no line is missed.
            p.OutputDataReceived += (sender, e) => { pd.Output += e.Data; };
            p.ErrorDataReceived += (sender, e) => { pd.Error += e.Data; };

            p.BeginOutputReadLine();
            p.BeginErrorReadLine();

            // Disposing the writer closes standard input. This lets sqlite3, and cmd.exe after it,
            // reach end of input and exit.
            using (var sw = p.StandardInput)
            {
                foreach (string cmd in cmds)
                    sw.WriteLine(cmd);
            }
            if (!p.WaitForExit(processTimeout))
                throw new DBRecoveryException($"Operation timeout in sqlite3 while cloning the database. Sqlite3.exe tool's output: {pd.Overall}");
        }//end run commands
    }
}
