/*
 * Runs an external program, by default CMD.EXE, in a hidden window and bounds its run time with a
 * timeout in milliseconds. SendCommandWithHiddenProcess passes the command as program arguments.
 * The other three methods type a scripted FTP session into the shell's standard input, one line
 * per command, and then wait for the process to exit. Every method returns a tuple instead of
 * throwing, with isSuccess and an errorMsg that carries the exception message on failure. Only
 * SendCommandCsvWhitLog records output, to ftp_transfer.log in the working directory, and judges
 * success by exit code.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;

namespace ObriTor.Helpers
{
    public class Cmd
    {
        public async Task<(bool isSuccess, string errorMsg)> SendCommandWithHiddenProcess(string cmdCommand, string workingDirectoryPath, int timeout, string fileName = "CMD.EXE")
        {
            (bool isSuccess, string errorMsg) result = (false, "");

            // The work is wrapped in a cold Task that is started explicitly below, so the blocking
            // WaitForExit runs off the caller's thread; result is captured by the lambda and read
            // only after the await.
            Task mainProcess = new Task(() =>
            {
                try
                {
                    ProcessStartInfo startInfo = new ProcessStartInfo
                    {
                        FileName = fileName,
                        Arguments = cmdCommand,
                        WorkingDirectory = workingDirectoryPath,
                        CreateNoWindow = true,
                        WindowStyle = ProcessWindowStyle.Hidden
                    };

                    using (Process process = new Process())
                    {
                        process.StartInfo = startInfo;
                        process.Start();

                        // isSuccess means only that the process ended within timeout milliseconds;
                        // its exit code is not checked, and a process still running is killed with
                        // isSuccess left false.
                        result.isSuccess = process.WaitForExit(timeout);

                        if (!process.HasExited)
                            process.Kill();
                    }
                }
                catch (Exception ex)
                {
                    result.errorMsg = "Error. " + ex.Message;
                }
            });

            mainProcess.Start();
            await mainProcess;

            return result;
        }
        
        /// <summary>
        /// Drives an ftp session through the shell: open Ip, log in with userFtp and passFtp,
        /// switch to binary mode, set the local directory to workingDirectoryPath, run cmdCommand,
        /// then disconnect.
        /// </summary>
        public async Task<(bool isSuccess, string errorMsg)> SendCommandCsv(string cmdCommand, string workingDirectoryPath, int timeout, string Ip, string userFtp, string passFtp, string fileName = "CMD.EXE")
        {
            (bool isSuccess, string errorMsg) result = (false, "");

            try
            {
                // RedirectStandardInput needs UseShellExecute false; together they let the method
                // type each line into the shell as if at its prompt.
                var processStartInfo = new ProcessStartInfo
                {
                    FileName = fileName,
                    WorkingDirectory = workingDirectoryPath,
                    CreateNoWindow = true,
                    WindowStyle = ProcessWindowStyle.Hidden,
                    UseShellExecute = false,
                    RedirectStandardInput = true
                };

                using (var process = new Process())
                {
                    process.StartInfo = processStartInfo;
                    process.Start();

                    // Disposing the writer closes the child's standard input after the last line,
                    // so the wait below starts only once the whole script is sent and no more
                    // input will come.
                    using (StreamWriter stdin = process.StandardInput)
                    {
                        var commands = new[]
                        {
                            "ftp",  // Начать FTP-сессию
                            $"open {Ip}",
                            userFtp,
                            passFtp,
                            "binary",
                            $"lcd {workingDirectoryPath}",
                            cmdCommand,
                            "disconnect"  // Выход из FTP-сессии
                        };

                        foreach (var command in commands)
                        {
                            stdin.WriteLine(command);
                            await stdin.FlushAsync();
                        }
                    }

                    // As in SendCommandWithHiddenProcess, success means exit within timeout; a
                    // failed login or transfer inside ftp does not change the result.
                    result.isSuccess = process.WaitForExit(timeout);

                    if (!process.HasExited)
                        process.Kill();
                }
            }
            catch (Exception ex)
            {
                result.errorMsg = "Error. " + ex.Message;
            }

            return result;
        }

        /// <summary>
        /// Runs the same session as SendCommandCsv but without the binary command, so files move in
        /// the ftp client's default transfer type, and adds quit after disconnect to leave the
        /// client explicitly.
        /// </summary>
        public async Task<(bool isSuccess, string errorMsg)> SendCommandCsv60(string cmdCommand, string workingDirectoryPath, int timeout, string Ip, string userFtp, string passFtp, string fileName = "CMD.EXE")
        {
            (bool isSuccess, string errorMsg) result = (false, "");

            try
            {
                var processStartInfo = new ProcessStartInfo
                {
                    FileName = fileName,
                    WorkingDirectory = workingDirectoryPath,
                    CreateNoWindow = true,
                    WindowStyle = ProcessWindowStyle.Hidden,
                    UseShellExecute = false,
                    RedirectStandardInput = true
                };

                using (var process = new Process())
                {
                    process.StartInfo = processStartInfo;
                    process.Start();

                    using (StreamWriter stdin = process.StandardInput)
                    {
                        var commands = new[]
                        {
                            "ftp",  // Начать FTP-сессию
                            $"open {Ip}",
                            userFtp,
                            passFtp,
                            $"lcd {workingDirectoryPath}",
                            cmdCommand,
                            "disconnect",  // Выход из FTP-сессии
                            "quit"
                        };

                        foreach (var command in commands)
                        {
                            stdin.WriteLine(command);
                            await stdin.FlushAsync();
                        }
                    }

                    result.isSuccess = process.WaitForExit(timeout);

                    if (!process.HasExited)
                        process.Kill();
                }
            }
            catch (Exception ex)
            {
                result.errorMsg = "Error. " + ex.Message;
            }

            return result;
        }

        /// <summary>
        /// Works like SendCommandCsv60 but opens the connection with ftp Ip in one line, pauses
        /// between lines, captures stdout and stderr to a log, and bases success on the exit code.
        /// </summary>
        public async Task<(bool isSuccess, string errorMsg)> SendCommandCsvWhitLog(
        string cmdCommand,
        string workingDirectoryPath,
        int timeout,
        string Ip,
        string userFtp,
        string passFtp,
        string fileName = "CMD.EXE")
        {
            var result = (isSuccess: false, errorMsg: "");
            // The log sits beside the files being transferred and is overwritten with a fresh
            // header on each call, before the appending writer below reopens it.
            var logPath = Path.Combine(workingDirectoryPath, "ftp_transfer.log");

            try
            {
                // Создаем чистый лог-файл
                File.WriteAllText(logPath, $"FTP Transfer Log - {DateTime.Now}\n\n");

                var processStartInfo = new ProcessStartInfo
                {
                    FileName = fileName,
                    WorkingDirectory = workingDirectoryPath,
                    CreateNoWindow = true,
                    WindowStyle = ProcessWindowStyle.Hidden,
                    UseShellExecute = false,
                    RedirectStandardInput = true,
                    RedirectStandardOutput = true,
                    RedirectStandardError = true
                };

                using (var process = new Process())
                {
                    process.StartInfo = processStartInfo;
                    process.Start();

                    using (var logWriter = new StreamWriter(logPath, true))
                    {
                        var logClosed = false;
                        // Null or empty lines are skipped; e.Data is null at end of stream, so the
                        // final event of each stream writes nothing.
                        void LogData(string data, string prefix = "OUT")
                        {
                            lock (logWriter)
                            {
                                if (!logClosed && !string.IsNullOrEmpty(data))
                                {
                                    logWriter.WriteLine($"[{DateTime.Now:HH:mm:ss.fff}] {prefix}: {data}");
                                    logWriter.Flush();
                                }
                            }
                        }

                        // Подписываемся на события
                        process.OutputDataReceived += (sender, e) => LogData(e.Data);
                        // These handlers run on other threads and share logWriter with the command
                        // loop, so writes take its lock; lines that come after the log is closed are dropped.
                        process.ErrorDataReceived += (sender, e) => LogData(e.Data, "ERR");

                        // Начинаем асинхронное чтение потоков сразу
                        process.BeginOutputReadLine();
                        // Reading both streams starts before any command is sent, so a full output
                        // pipe cannot block the shell while it is still reading input.
                        process.BeginErrorReadLine();

                        // Отправляем команды FTP с задержками
                        using (var stdin = process.StandardInput)
                        {
                            var commands = new[]
                            {
                        $"ftp {Ip}",
                        userFtp,
                        passFtp,
                        $"lcd {workingDirectoryPath}",
                        cmdCommand,
                        "disconnect",
                        "quit"
                    };

                            foreach (var command in commands)
                            {
                                // Masking uses ReferenceEquals, so only the passFtp instance
                                // itself is hidden, and userFtp is masked too if it is the same
                                // string instance; commands built by interpolation never match.
                                LogData("Sending command: " + (ReferenceEquals(command, passFtp) ? "********" : command), "CMD");
                                stdin.WriteLine(command);
                                await stdin.FlushAsync();
                                // Each pause of 200 ms gives a command time before the next
                                // arrives; the seven commands add about 1.4 seconds before the
                                // wait starts, and this time is not counted in timeout.
                                await Task.Delay(200); // Задержка между командами
                            }
                        }

                        // Ждем завершения с таймаутом
                        if (!process.WaitForExit(timeout))
                        {
                            process.Kill();
                            LogData("Process terminated due to timeout", "ERROR");
                            result.errorMsg = "Operation timed out";
                        }
                        else
                        {
                            // The exit code read here belongs to the process started from
                            // fileName, the shell by default, and is not necessarily the ftp
                            // client's.
                            result.isSuccess = process.ExitCode == 0;
                            result.errorMsg = result.isSuccess ? "Success" : "FTP operation failed";
                        }
                        // The flag is set before the using block disposes logWriter, so output
                        // events that fire late find it set and skip the disposed writer.
                        lock (logWriter) logClosed = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // Appends to the log from a new handle; if the log path itself is what failed,
                // the error is still returned.
                try { File.AppendAllText(logPath, $"[{DateTime.Now:HH:mm:ss.fff}] EXCEPTION: {ex.Message}\n"); } catch (Exception) { }
                result.errorMsg = "System error: " + ex.Message;
            }

            return result;
        }
    }
}
