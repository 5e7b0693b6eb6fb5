/*
 * Appends an error text to a log file named for the current day under the given path, discarding
 * any write failure.
 */
using System;
using System.IO;
namespace ExceptionHandle
{
    public class SaveFileException
    {
        public static void SaveFile(string FilePath, string ErrorMessage)
        {
            try
            {
                string sFileName = "EL_" + DateTime.Now.Year.ToString("0000") + DateTime.Now.Month.ToString("00") + DateTime.Now.Day.ToString("00") + ".log";
                // The path is joined by plain concatenation, so it needs a trailing separator.
                // Passing true appends to that day's file.
                using (StreamWriter sWrite = new StreamWriter(FilePath + sFileName, true))
                {
                    sWrite.WriteLine(ErrorMessage);
                }
            }
            catch
            {

            }
        }
    }
}
