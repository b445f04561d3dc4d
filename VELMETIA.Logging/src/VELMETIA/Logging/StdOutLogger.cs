using System;
using System.IO;

//This module contains methods to write messages to either the standard output, or to a logfile.
//Access methods:
//Public class StdOutLogger
//  public StandardOutput --> static access to standard stdout
//  public StandardError  --> static access to standard error
//  public IsOpen         --> returns TRUE in case that the logfile is open, FALSE if otherwise
//  public LogFile        --> returns the path of the logfile used (or null)
//  public Open           --> redirects the output to a file, closing any logfile that is already open
//  public Close          --> closes the actually open logfile
//  public LogMessage     --> writes a message to the currently active output medium (console or file)
//  public LogException   --> writes an exception to the currently active output medium
namespace VELMETIA.Logging
{
    public class StdOutLogger
    {
        //constants and variables
        protected static string output_file_path;           //path to the currently open output file, or null if no file is open
        protected static TextWriter output_text_writer;     //points to the output device currently used
        private static TextWriter stdout;                   //user should never access directly, use StandardOutput instead
        private static TextWriter stderr;                   //user should never access directly, use StandardError instead

        //standard error and standard output are read-only! Use Open to redirect output to file
        public static TextWriter StandardOutput { get => stdout; }
        public static TextWriter StandardError { get => stderr; }

        //returns True in case that output is done to a logfile
        public static bool IsOpen { get => output_text_writer != null; }

        //returns the path of the file stdout is redirected to
        public static string LogFile { get => output_file_path; }

        /// <summary>
        /// Runs once before any static member or instance is used, so StandardOutput and
        /// StandardError keep the console writers from before any redirection made through this
        /// class.
        /// </summary>
        static StdOutLogger()
        {
            //store standard outputs
            output_file_path = null;
            output_text_writer = null;
            stdout = Console.Out; //standard output at program start
            stderr = Console.Error; //standard error at program start
        }

        // redirects standard out to file
        // returns True in case that file access was successful, FALSE in case of problems with the file path
        public static bool Open(string file_path, bool append = false)
        {
            try
            {
                //close the file if one is already open
                if (output_text_writer != null)
                {
                    // Opening while a file is open closes the old file first, so only one log file
                    // writer is held at a time.
                    Close();
                }
                // The path is stored before the file is created, so if creating it throws, LogFile
                // still reports this path and IsOpen stays false.
                output_file_path = file_path;
                if (append)
                {
                    output_text_writer = File.AppendText(output_file_path);
                }
                else
                {
                    output_text_writer = File.CreateText(output_file_path);
                }
                // From here every Console.WriteLine in the process, not only LogMessage, goes to
                // the file until Close is called.
                Console.SetOut(output_text_writer);
                return true;
            }

            catch (Exception ex)
            {
                // Any failure, such as an invalid path or a denied access, only yields false; the
                // exception itself is not reported.
                return false;
            }
        }

        // Closes the file being used for logging if existent
        public static bool Close()
        {
            try
            {
                // Console output goes back to the original writer before the file writer is
                // closed, so no later Console write reaches a closed writer.
                Console.SetOut(StandardOutput);
                // With no file open, output_text_writer is null here; the exception is caught and
                // Close returns false while the path stays as it was.
                output_text_writer.Close();
                output_text_writer = null;
                output_file_path = null;
                return true;
            }

            catch (Exception ex)
            {
                return false;
            }
        }

        //a prefix used to mark all messages sent
        // should be set to the class name using the object
        private string prefix;

        public StdOutLogger(string prefix)
        {
            this.prefix = prefix;
        }

        /*
         * logs a message to the currently active device (console or file)
         */

        //writes a formatted message à la "[module_name current_time] message"
        public void LogMessage(string message)
        {
            //output the new line
            Console.WriteLine("[{0} {1}] {2}", prefix, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), message);
            // Flushing after each message keeps the file current even if the program ends without
            // calling Close.
            Console.Out.Flush();
        }

        //logs a formatted exception à la:
        //'[module_name current_time] exception_name occurred while state_message (as: message)
        //stack trace of exception
        //if inner exceptions exist, their messages and traces are written as well with an indentation of one more tab per level
        public void LogException(string state_message, ref Exception ex)
        {
            //create an output buffer
            System.Text.StringBuilder buffer = new System.Text.StringBuilder();

            //create 1st message line
            buffer.AppendLine($"\'{ex.GetType().Name}' occurred while {state_message}.");
            buffer.AppendLine("\t" + ex.Message);

            // ex.StackTrace is null for an exception that was never thrown; the trace is split on
            // CR LF only.
            foreach (string line in Microsoft.VisualBasic.Strings.Split(ex.StackTrace, "\r\n", -1, Microsoft.VisualBasic.CompareMethod.Binary))
            {
                buffer.AppendLine("\t" + line);
            }

            //list inner exceptions
            int n_tabs = 1;
            while (ex.InnerException != null)
            {
                // ex is passed by ref, so after this loop the caller's variable points to the
                // innermost exception.
                ex = ex.InnerException;
                //create an indentation of one more tab for each inner exception
                n_tabs += 1;
                // The outer exception uses one tab; for example the second inner exception gets
                // three tabs.
                string indentation = new string('\t', n_tabs);

                // Inner exceptions show only their message and trace, without the type name.
                buffer.AppendLine(indentation + ex.Message);
                //stack trace is broken into lines and indented as well
                foreach (string line in Microsoft.VisualBasic.Strings.Split(ex.StackTrace, "\r\n", -1, Microsoft.VisualBasic.CompareMethod.Binary))
                {
                    buffer.AppendLine($"{indentation}{line}");
                }
            }

            //convert buffer into a string
            this.LogMessage(buffer.ToString());
        }

        public static void Flush()
        {
            Console.Out.Flush();
        }
    }


}
