/*
 * Keeps a product key in one registry value per product id and checks it against a remote
 * licensing service through HTTPS GET requests that return JSON. Activation validates a
 * 28-character key locally with PkvKeyCheck and then asks the server. On any reply other than "0",
 * enterkey stores the disk serial, the server data and the key in one string. Later calls read
 * that string through ModifyRegistry and cut the key out 55 characters after the "@J93L" marker,
 * so enterkey's layout and that offset must change together. EstraiDate separately works out a
 * current time that is not earlier than recent file or event log timestamps.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using System.Diagnostics;
using System.Runtime.Serialization.Json;
using System.Net;
using AppSoftware.LicenceEngine.KeyVerification;
using AppSoftware.LicenceEngine.Common;
using System.Security.Cryptography;
using System.Management;

namespace License
{
  public class License
    {
        /// <summary>
        /// Cache for EstraiDate; the default DateTime marks it as not yet computed, so only the
        /// first call scans anything.
        /// </summary>
        public static DateTime dtnow = new DateTime();
        /// <summary>
        /// Returns the latest of three times: the clock, the first file in path\DataBase or %TEMP%
        /// whose write time is at or after the clock, and the newest application event log entry at
        /// or after the value found so far. If the clock reads 10:00 and such a file was written at
        /// 10:05, the result is 10:05.
        /// </summary>
        public static DateTime EstraiDate(String path)
        {
            if (dtnow == new DateTime())
            {
                dtnow = DateTime.Now;
                DateTime dt;
                try
                {
                    DirectoryInfo di = new DirectoryInfo(Environment.ExpandEnvironmentVariables(path + "\\DataBase"));
                    DateTime from_date = DateTime.Now;
                    var files = from file in di.GetFiles()
                                where file.LastWriteTime >= from_date
                                select file;

                    if (files.Count() > 0)
                    {
                        dt = files.ToList()[0].LastWriteTime;
                        if (dt > dtnow)
                        {
                            dtnow = dt;
                        }
                    }
                }
                catch
                {

                }

                try
                {
                    DirectoryInfo di = new DirectoryInfo(Environment.ExpandEnvironmentVariables("%TEMP%"));
                    DateTime from_date = DateTime.Now;
                    var files = from file in di.GetFiles()
                                where file.LastWriteTime >= from_date
                                select file;

                    if (files.Count() > 0)
                    {
                        dt = files.ToList()[0].LastWriteTime;
                        if (dt > dtnow)
                        {
                            dtnow = dt;
                        }
                    }
                }
                catch
                {

                }


                // Unlike the folder scans, the event log read has no try, so an access error
                // reaches the caller; dtnow is already set by then, so a later call returns it
                // without reading the log.
                EventLog applog = new EventLog("application", ".");

                var entries = from EventLogEntry e in applog.Entries
                              where e.TimeGenerated >= dtnow
                              orderby e.TimeGenerated
                              select e;


                System.Diagnostics.EventLogEntry logEntry = entries.LastOrDefault();
                if (logEntry != null)
                {
                    dt = logEntry.TimeGenerated;
                    if (dt > dtnow)
                    {
                        dtnow = dt;
                    }
                }
            }
            return dtnow;
        }

        /// <summary>
        /// Returns the server's data field for the stored key as a decimal; any failure yields 0,
        /// including a missing registry value, where IndexOf on null throws.
        /// </summary>
        public static decimal Validagg(String id,String inUso)
        {
            try
            {

                ModifyRegistry mr = new ModifyRegistry();
                String val = mr.Read(id);
                
                
                // The key starts 55 characters after the marker: 5 for "@J93L" plus the
                // 50-character padded field written by enterkey.
                int pos = val.IndexOf("@J93L");

                String rest = "https://www.licensing.example/rest/Validagg.php?id=" + id + "&codice=" +
                val.Substring(pos + 55)+"&inUso=" + inUso;
                
                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    // The dot becomes a comma before parsing with the current culture, so "12.5"
                    // reads as 12.5 where the comma is the decimal separator.
                    return Decimal.Parse(result.data.Replace(".", ","));
                }
            }
            catch
            {
                return 0;
            }

        }	
		
		/// <summary>
		/// A failed request, unreadable JSON or a non-integer data field all return 0.
		/// </summary>
		public static int GetFECreditiResidui(string id,String codice)
        {
            try
            {

                String rest = "https://www.licensing.example/rest/GetFECreditiResidui.php?id=" + id + "&codice=" +
                codice;
                
                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    return int.Parse(result.data);
                }
            }
            catch(Exception e1)
            {
                return 0;
            }
        }
		
		
		
		/// <summary>
		/// Returns 0 without a request when no value is stored.
		/// </summary>
		public static int GetFECreditiResidui(string id)
        {
            ModifyRegistry mr = new ModifyRegistry();
            String val = mr.Read(id);
            if (val == null)
            {
                return 0;
            }
            int pos = val.IndexOf("@J93L");
            String codice = val.Substring(pos + 55);
            return GetFECreditiResidui(id, codice);
        }
		
		/// <summary>
		/// Has no try, so network errors reach the caller; the reply is discarded.
		/// </summary>
		public static void SetFECreditiResidui(string id, String codice)
        {
            String rest = "https://www.licensing.example/rest/SetFECreditiResidui.php?id=" + id + "&codice=" +
            codice;

            WebClient wb = new WebClient();


            string data = wb.DownloadString(rest);

        }
        public static void SetFECreditiResidui(string id)
        {
            ModifyRegistry mr = new ModifyRegistry();
            String val = mr.Read(id);
            if (val == null)
            {
                return;
            }
            int pos = val.IndexOf("@J93L");
            String codice = val.Substring(pos + 55);
            SetFECreditiResidui(id, codice);
        }

        /// <summary>
        /// Swallows any exception so logging never interrupts the caller.
        /// </summary>
        public static void log(string id, String inUso,string email)
        {
            try
            {
                setlog(id, inUso,email);
            }
            catch
            {

            }
        }

        private static void setlog(string id, String inUso,string email)
        {

            try
            {
                String rest = "https://www.licensing.example/rest/Log.php?id=" + id + "&sc=" + getserial() + "&inUso=" + inUso + "&e=" + email;
                
                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);

            }
            catch
            {

            }
        }

        /// <summary>
        /// On any failure it returns data "0", which isValidAttivazione reads as a refusal, so a
        /// network error cannot activate a key.
        /// </summary>
        private static Response getResponseAttivazione(String val, string id, String inUso)
        {

            try
            {
                String rest = "https://www.licensing.example/rest/Attivazione.php?id=" + id + "&codice=" + val + "&sc=" + getserial()+"&inUso=" + inUso;
                
                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    return result;
                }
            }
            catch
            {
                return new Response() { data = "0" };
            }

        }

        private static Response getRiattivaProdotto(String val, string id, String inUso)
        {

            try
            {
                String rest = "https://www.licensing.example/rest/RiattivaProdotto.php?id=" + id + "&codice=" + val + "&sc=" + getserial() + "&inUso=" + inUso;

                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    return result;
                }
            }
            catch
            {
                return new Response() { data = "0" };
            }

        }

        /// <summary>
        /// Falls back to data "1" rather than "0"; inUso is not added to this query.
        /// </summary>
        private static Response OttieniUltimaVersione(String val, string id, String inUso)
        {

            try
            {
                String rest = "https://www.licensing.example/rest/OttieniUltimaVersione.php?id=" + id + "&codice=" + val + "&sc=" + getserial();
                
                WebClient wb = new WebClient();



                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    return result;
                }
            }
            catch
            {
                return new Response() { data = "1" };
            }

        }

        private static Response getResponse(String val,string id, string inUso)
        {

            try
            {
                String rest = "https://www.licensing.example/rest/Validazione.php?id=" + id + "&codice=" + val+"&inUso=" + inUso;
                
                WebClient wb = new WebClient();


                string data = wb.DownloadString(rest);
                var json = new DataContractJsonSerializer(typeof(Response));
                using (var ms = new MemoryStream(Encoding.Unicode.GetBytes(data)))
                {
                    Response result = (Response)json.ReadObject(ms);
                    return result;
                }
            }
            catch
            {
                return new Response() { data = "1" };
            }

        }

        /// <summary>
        /// Returns the latest version for a stored key that passes the local check. It returns an
        /// empty string when no value is stored, the key is not 28 characters, the check fails or
        /// anything throws.
        /// </summary>
        public static string getNuovaVersione(string id, string inUso)
        {
            try
            {
                ModifyRegistry mr = new ModifyRegistry();
                String val = mr.Read(id);
                String val1 = val.Substring(val.IndexOf("@J93L") + 55);


                // elabkey needs exactly 28 characters, or its Substring calls throw.
                if (val1.Length != 28)
                {
                    return "";
                }

                if (val1 == null || val1.Equals(""))
                {
                    return "";
                }





                PkvKeyCheck keyCheck = new PkvKeyCheck();

                // These byte sets and the 8 passed to CheckKey appear in three methods here and
                // must match for a key to be judged alike.
                KeyByteSet[] keyByteSets = new KeyByteSet[2] {
                    new KeyByteSet(5, 0xA5, 0x73, 0xB6),
                    new KeyByteSet(6, 0x80, 0xAF, 0x4F)
                };

                if (keyCheck.CheckKey(elabkey(val1), keyByteSets, 8, null) == PkvLicenceKeyResult.Valid_key)
                {
                    return OttieniUltimaVersione(val1, id, inUso).data;
                }
                else
                {
                    return "";
                }

            }
            catch (Exception e1)
            {
                return "";
            }
        }
        
        /// <summary>
        /// Activates a key typed by the user: a 28-character key that passes the local check goes
        /// to the server, and any reply other than "0" is stored with enterkey and reported as
        /// "OK"; every other path returns "0".
        /// </summary>
        public static String isValidAttivazione(string val,string id, String inUso)
        {


            if (val.Length != 28)
            {
                return "0";
            }

            if (val == null || val.Equals(""))
            {
                return "0";
            }

            




            PkvKeyCheck keyCheck = new PkvKeyCheck();

            KeyByteSet[] keyByteSets = new KeyByteSet[2] {
                    new KeyByteSet(5, 0xA5, 0x73, 0xB6),
                    new KeyByteSet(6, 0x80, 0xAF, 0x4F)
                };
            if (keyCheck.CheckKey(elabkey(val), keyByteSets, 8, null) == PkvLicenceKeyResult.Valid_key)

            {
                
                // The readers' offset 55 lands on the key only while this data is at most 50
                // characters, since PaddingLeft does not shorten longer input.
                String dt = getResponseAttivazione(val,id, inUso).data;
                if (dt != "0")
                {
                    enterkey(val, dt, id);
                    return "OK";
                }
            }

            return "0";
        }

        /// <summary>
        /// Re-activates the key already stored for id, rewriting the registry value with fresh
        /// server data; returns "OK" or "0".
        /// </summary>
        public static String isRiattivaAttivazione(string id, String inUso)
        {


            ModifyRegistry mr = new ModifyRegistry();
            String val = mr.Read(id);
            if (val == null)
            {
                return "0";
            }
            String val1 = val.Substring(val.IndexOf("@J93L") + 55);


            if (val1.Length != 28)
            {
                return "0";
            }

            if (val1 == null || val1.Equals(""))
            {
                return "0";
            }



            PkvKeyCheck keyCheck = new PkvKeyCheck();

            KeyByteSet[] keyByteSets = new KeyByteSet[2] {
                    new KeyByteSet(5, 0xA5, 0x73, 0xB6),
                    new KeyByteSet(6, 0x80, 0xAF, 0x4F)
                };
            if (keyCheck.CheckKey(elabkey(val1), keyByteSets, 8, null) == PkvLicenceKeyResult.Valid_key)
            {

                Response response = getRiattivaProdotto(val1, id, inUso);
                String dt = response.data;
                if (dt != "0")
                {
                    enterkey(val1, dt, id);
                    return "OK";
                }
            }

            return "0";
        }
        //aggiungo un trattino ogni 6 char
        public static String elabkey(String s)
        {
            // Splits 28 characters into groups of 7, 6, 6, 6 and 3 joined by hyphens, giving 32
            // characters; shorter input throws ArgumentOutOfRangeException.
            return s.Substring(0, 7) + "-" + s.Substring(7, 6) + "-" + s.Substring(13, 6) + "-" + s.Substring(19, 6) + "-" + s.Substring(25, 3);
        }
        


        public static void enterkey(String c, String d,string key)
        {
            ModifyRegistry mr = new ModifyRegistry();
            String val = PaddingLeft(getserial(), 100) + "G9PT#$" + ( d.Length.ToString() ) + "@J93L" + PaddingLeft(d, 50) + c;

            mr.Write(key, val);

        }




        /// <summary>
        /// Reports whether the registry subkey is writable by storing an empty string under the
        /// value name "T"; any error gives false.
        /// </summary>
        public static bool testWrite()
        {
            try
            {
                ModifyRegistry reg = new ModifyRegistry();
                return reg.TestWrite("t", "");
            }
            catch (Exception e)
            {
                return false;
            }
        }

        private static String PaddingLeft(String par,int length)
        {
            Random r = new Random();
            int len = length - par.Length;
            for (int i = 0; i < len; i++)
            {
                par = r.Next(0, 9).ToString() + par;
            }
            return par;
        }
    


        /// <summary>
        /// Returns the SerialNumber of the first Win32_PhysicalMedia object, or an empty string
        /// when WMI returns none. It returns a fixed fallback when the query fails or that property
        /// is null.
        /// </summary>
        public static string getserial()
        {
            try
            {
                ManagementObjectSearcher search = new ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia");
                string value = "";
                foreach (ManagementObject info in search.Get())
                {
                    value = info["SerialNumber"].ToString();
                    break;
                }
                
                return value;
            }
            catch
            {
                return "X9008172C";
            }
        }

        public static string UpTo = "10";
   
    }
}
