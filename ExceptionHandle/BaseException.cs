/*
 * Turns a message and an exception chain into a text report, then hands it to
 * SaveFileException.SaveFile for logging. DumpError calls Format, which builds a timestamped
 * summary header and adds the text from BuildErrorStack; the same report is then saved and
 * returned to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
namespace ExceptionHandle
{
    public class BaseException
    {
        public static string DumpError(string filepath, string sMessage, Exception oInnerException)
        {
            try
            {
                /*format the exception
                 */
                string sErrorMessage = Format(sMessage, oInnerException);
                /*
                 * Save to file
                 */
                SaveFileException.SaveFile(filepath, sErrorMessage);
                // The caller gets the exact text written to the log. Write errors never reach
                // here, because SaveFile discards them.
                return sErrorMessage;
            }
            catch
            {
                throw;
            }
        }
        /*BuildErrorStack
         * Method to build error stack
         */
        private static string BuildErrorStack(Exception oChainedException)
        {
            string sRetVal = null;
            StringBuilder oBuilder = new StringBuilder();
            int count = 1;
            Exception ex = null;

            if (oChainedException != null)
            {
                /* append the error stack
                 */
                oBuilder.Append("Error Stack \n").Append("------------------------\n");
                ex = oChainedException;
                // This numbers the messages from the outermost exception inward. For example, an
                // exception wrapping one inner exception gives "1) outer" and then "2) inner".
                while (ex != null)
                {
                    oBuilder.Append(count).Append(") ").Append(ex.Message).Append("\n");
                    ex = ex.InnerException;
                    count = count + 1;
                }
                // Only the outermost exception's stack trace is added. The call stacks of the
                // inner exceptions are left out.
                oBuilder.Append("\n----------------------\n").Append("Call Stack\n").Append(oChainedException.StackTrace);
                sRetVal = oBuilder.ToString();
            }
            else
            {
                // A null exception still yields this fixed text, so the report always has a stack
                // section.
                sRetVal = "exception was not chained";
            }
            return sRetVal;
        }
        /*Format
        * This methid is used to Format the complete exception message with a date
         * of occurance
        */
        private static string Format(string sMessage, Exception oInnerException)
        {
            StringBuilder sBuilder = new StringBuilder();
            string sStackMessage = null;
            /*build the errors stacks
              */
            sStackMessage = BuildErrorStack(oInnerException);
            /*append a main message in addition to the stack
             */
            sBuilder.Append("Exception Summary \n")
                 .Append("-------------------------------\n")
                 .Append(DateTime.Now.ToShortDateString()).Append(":")
                 .Append(DateTime.Now.ToShortTimeString()).Append(" - ")
                 .Append(sMessage).Append("\n\n").Append(sStackMessage)
                 .Append("\n");
            // Date and time use the current culture's short formats, and each comes from its own
            // read of DateTime.Now.
            return sBuilder.ToString();
        }
    }
}
