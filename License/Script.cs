/*
 * Builds, upgrades, backs up and restores a SQL Server database by running .sql script files and
 * ad hoc commands through ADO.NET. ValidaDatabase drives setup: it checks the master catalog and
 * recreates the database from CreateDB.sql and PopulateTable.sql when it is missing or its .mdf
 * file is gone. It then runs numbered upgrade scripts one by one until the version stored in the
 * project table reaches the requested number. The script readers split files into batches at GO
 * lines, because GO is a batch separator for client tools and not T-SQL that SqlCommand can
 * execute. The static helpers at the end either open a connection per call or reuse a caller's
 * transaction.
 */
using System;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.IO;

namespace License
{
    public class Script
    {
        /// <summary>
        /// Doubles single quotes so a value can sit inside a '...' literal, e.g. O'Hara becomes
        /// O''Hara; null is returned as is.
        /// </summary>
        private static string SqlLiteral(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }
        /// <summary>
        /// Runs CreateDB.sql against the master connection batch by batch, replacing $FILENAMEmdf$,
        /// $FILENAMEldf$ and $DBNAME$ in each batch before it runs. Batches are not in a
        /// transaction, so a failure leaves earlier batches applied.
        /// </summary>
        private static void CreateDB(string Pathsql, string path, string namedb, string MasterConnection)
        {
            try
            {
                string SqlFile = Pathsql + "\\Script\\CreateDB.sql";
                string sqlText = "";
                string s;
                FileStream myFs = new FileStream(SqlFile, FileMode.OpenOrCreate, FileAccess.Read);
                StreamReader myReader = new StreamReader(myFs);
                if (myReader != null)
                {
                    while ((s = myReader.ReadLine()) != null)
                    {
                        // Only a line that is exactly GO ends a batch here; text after the last GO
                        // is never executed.
                        if (s.Equals("GO"))
                        {
                            sqlText = sqlText.Replace("$FILENAMEmdf$", path + namedb + ".mdf");
                            sqlText = sqlText.Replace("$FILENAMEldf$", path + namedb + "_log.ldf");
                            sqlText = sqlText.Replace("$DBNAME$", namedb);
                            ExecuteNonQuery(MasterConnection, CommandType.Text, sqlText);
                            sqlText = "";
                        }
                        else
                        {
                            // Lines are joined with a space, not a newline.
                            sqlText = sqlText + " " + s;
                        }
                    }
                }
                myReader.Close();
                
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Runs PopulateTable.sql in one transaction on dbConnection, so either every batch commits
        /// or a failure rolls all of them back and rethrows.
        /// </summary>
        public static void ScriptTable(string Pathsql, string dbConnection)
        {
            SqlConnection cnn = new SqlConnection(dbConnection); SqlTransaction sqlTrans = null;
            try
            {
                cnn.Open(); sqlTrans = cnn.BeginTransaction();
                string SqlFile = Pathsql + "\\Script\\PopulateTable.sql";
                string sqlText = "";
                string s;
                FileStream myFs = new FileStream(SqlFile, FileMode.OpenOrCreate, FileAccess.Read);
                StreamReader myReader = new StreamReader(myFs);
                if (myReader != null)
                {
                    while ((s = myReader.ReadLine()) != null)
                    {
                        // GO is matched after trimming but case-sensitively, and empty batches are
                        // skipped.
                        if (s.Trim().Equals("GO"))
                        {
                            if (sqlText.Trim() != "")
                            {
                                ExecuteNonQuery(sqlTrans, CommandType.Text, sqlText);
                                sqlText = "";
                            }
                        }
                        else
                        {
                            // Lines containing "IF @@ERROR" and lines starting with "--" are
                            // dropped from the batch.
                            if (s.IndexOf("IF @@ERROR") > -1 || s.StartsWith("--")) { } else { sqlText = sqlText + " " + s; }
                        }
                    }
                }
                // Text after the final GO, or a whole file without any GO, is run as a last batch.
                if (sqlText.Trim() != "")
                {
                    ExecuteNonQuery(sqlTrans, CommandType.Text, sqlText);
                    sqlText = "";
                }
                myReader.Close();
                sqlTrans.Commit();
                return;
            }
            catch (Exception ex)
            {
                if (sqlTrans != null)
                {
                    sqlTrans.Rollback();
                }
                throw ex;
            }
            finally
            {
                cnn.Close();
            }
        }
        /// <summary>
        /// Runs one upgrade script, Pathsql\Script\ + scriptAlias + Versione + ".sql", so alias
        /// "Agg" and version "8" give Agg8.sql. It then sets Project.Versione to Versione in the
        /// same transaction, so the stored version moves only if the whole script commits.
        /// </summary>
        public static void ScriptAggiornamenti(string Pathsql, string Versione, string scriptAlias, string dbConnection)
        {
            SqlConnection cnn = new SqlConnection(dbConnection); SqlTransaction sqlTrans = null;
            try
            {
                cnn.Open(); sqlTrans = cnn.BeginTransaction();
                string SqlFile = Pathsql + "\\Script\\" + scriptAlias + Versione + ".sql";
                string sqlText = "";
                string s;
                FileStream myFs = new FileStream(SqlFile, FileMode.OpenOrCreate, FileAccess.Read);
                StreamReader myReader = new StreamReader(myFs);
                if (myReader != null)
                {
                    while ((s = myReader.ReadLine()) != null)
                    {
                        // Unlike ScriptTable, GO is matched case-insensitively here and lines keep
                        // their newlines.
                        if (s.Trim().ToUpper().Equals("GO"))
                        {
                            if (sqlText.Trim() != "")
                            {
                                ExecuteNonQuery(sqlTrans, CommandType.Text, sqlText);
                                sqlText = "";
                            }
                        }
                        else
                        {
                            if (s.IndexOf("IF @@ERROR") > -1 || s.StartsWith("--")) { } else { sqlText = sqlText + " " + s+Environment.NewLine; }
                        }
                    }
                }
                if (sqlText.Trim() != "")
                {
                    ExecuteNonQuery(sqlTrans, CommandType.Text, sqlText);
                    sqlText = "";
                }
                myReader.Close();
                SqlCommand versionCmd = new SqlCommand("UPDATE Project SET Versione=@Versione", cnn, sqlTrans);
                versionCmd.Parameters.AddWithValue("@Versione", Versione);
                versionCmd.ExecuteNonQuery();
                sqlTrans.Commit();
                return;
            }
            catch (Exception ex)
            {
                if (sqlTrans != null)
                {
                    sqlTrans.Rollback();
                }
                throw ex;
            }
            finally
            {
                cnn.Close();
            }
        }
        /// <summary>
        /// Checks that the version in the first column of the project table's first row equals
        /// VersionNumber, and throws a message starting with "#" otherwise. The while body throws
        /// at once, so it acts as a single if. An empty project table passes without a check.
        /// </summary>
        public static void ValidaDatabaseMultiPostazione(string Pathsql, string namedb, int VersionNumber, string scriptAlias, string dbConnection)
        {
            try
            {
                try
                {
                    DataSet M = ExecuteDataset(dbConnection, CommandType.Text, "SELECT * FROM project " + "");
                    if (CheckIfDataSetIsFull(M))
                    {
                        int versione = CheckNullValueInt(M.Tables[0].Rows[0][0]);
                        while (versione != VersionNumber)
                        {
                            throw new Exception("#Attenzione programma non inizializzato correttamente,\rcontrollare la corrispondenza tra la versione Server e Client.");
                        }
                    }
                }
                catch
                {
                    throw;
                }
            }
            catch (Exception ex)
            {
                throw;
            }
        }
        /// <summary>
        /// Returns true only when SELECT 1 succeeds on the given connection string.
        /// </summary>
        public static bool TestConnection(string Connection)
        {
            try
            {
                ExecuteDataset(Connection, CommandType.Text, " SELECT 1 ");
                return true;
            }
            catch {
                return false;
            }
            
        }
        /// <summary>
        /// Ensures the database exists and is at VersionNumber; errors propagate to the caller.
        /// </summary>
        public static void ValidaDatabase(string Pathsql, string namedb, int VersionNumber, string scriptAlias, string dbConnection, string MasterConnection)
        {
            try
            {
                string path = Pathsql + "\\Database\\";

                
                // Matches the name with or without square brackets: namedb "[Gestione]" or
                // "Gestione" both match a database named Gestione.
                bool check = CheckIfDataSetIsFull(ExecuteDataset(MasterConnection, CommandType.Text, "SELECT name FROM master.dbo.sysdatabases WHERE ('[' + name + ']' = '" + SqlLiteral(namedb) + "' OR name = '" + SqlLiteral(namedb) + "')"));
                // A catalog entry whose .mdf is missing from Pathsql\Database is dropped, ignoring
                // drop errors, and treated as absent so it is created again.
                if ((check) && (!File.Exists(path + namedb + ".mdf")))
                {
                    try
                    {
                        ExecuteNonQuery(MasterConnection, CommandType.Text, "DROP DATABASE [" + namedb + "]");
                    }
                    catch
                    {

                    }
                    check = false;
                }

                // CreateDB works on master while ScriptTable needs dbConnection, so the database
                // must exist before its tables are populated.
                if (!check)
                {
                    CreateDB(Pathsql, path, namedb, MasterConnection);
                    ScriptTable(Pathsql, dbConnection);
                }

                try
                {
                    DataSet M = ExecuteDataset(dbConnection, CommandType.Text, "SELECT * FROM dbo.project ");
                    if (CheckIfDataSetIsFull(M))
                    {
                        int versione = CheckNullValueInt(M.Tables[0].Rows[0][0]);
                        // Each upgrade runs in its own transaction, starting one past the stored
                        // version: stored 7 and VersionNumber 9 run scripts 8 then 9. A stored
                        // version at or above VersionNumber runs nothing.
                        while (versione < VersionNumber)
                        {
                            versione = versione + 1;
                            ScriptAggiornamenti(Pathsql, versione.ToString(), scriptAlias, dbConnection);
                        }
                    }
                }
                catch
                {
                    // Any failure while reading the version or running an upgrade surfaces as this
                    // generic message.
                    throw new Exception("#Attenzione programma non inizializzato correttamente,contattare l'assistenza tecnica.");
                }
                    return;
            }
            catch (Exception ex)
            {
                throw;
            }
        }
        /// <summary>
        /// Backs up DbName into Pathsql under a name made of "FullBackup_" and the local time as
        /// year, two-digit month, day, hour, minute and second. It returns only the file name with
        /// ".bak", not the path.
        /// </summary>
        public static string BackupDatabase(string Pathsql, string DbName, string connectionString)
        {
            // no extension
            // force a backup (overwrite)
            string NomeFile = "FullBackup_" + DateTime.Now.Year.ToString() + DateTime.Now.Month.ToString("00") + DateTime.Now.Day.ToString("00") + DateTime.Now.Hour.ToString("00") + DateTime.Now.Minute.ToString("00") + DateTime.Now.Second.ToString("00");
            try
            {
                string path = Pathsql+"\\";
                // WITH FORMAT writes a new media header, so an existing file of the same name is
                // overwritten.
                string strCmd =
                    "BACKUP DATABASE " + DbName +
                    " TO DISK = '" + SqlLiteral(path + NomeFile) + ".bak'" +
                    " WITH FORMAT, " +
                    " MEDIANAME = '" + NomeFile + "', " +
                    " NAME = '" + NomeFile + "';";
                Script.ExecuteNonQuery(connectionString, CommandType.Text, strCmd);


            }
            catch (Exception ex)
            {
                throw ex;
            }
            return NomeFile + ".bak";
        }
        /// <summary>
        /// Restores DbName from the file path FileBak in one batch on the master connection.
        /// Single-user mode with immediate rollback drops other sessions, REPLACE overwrites the
        /// existing database, and MOVE places the logical files DbName and DbName_log under
        /// Pathsql\Database. Multi-user mode is set again at the end.
        /// </summary>
        public static void RestoreDatabase(string Pathsql, string FileBak, string DbName, string MasterConnection)
        {
            try
            {
                string path = Pathsql+"\\Database\\";
                string file = FileBak;
                string strCmd =
                     " RESTORE FILELISTONLY FROM DISK = '" + SqlLiteral(file) + "'; " +
                     " ALTER DATABASE " + DbName + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE ; " +
                     " RESTORE DATABASE " + DbName +
                     " FROM DISK = '" + SqlLiteral(file) + "'" +
                     " WITH " +
                     " REPLACE , " +
                     " MOVE '" + SqlLiteral(DbName) + "' TO '" + SqlLiteral(path + DbName) + ".mdf'," +
                     " MOVE '" + SqlLiteral(DbName) + "_log" + "' TO '" + SqlLiteral(path + DbName) + "_log" + ".mdf'; " +
                     " ALTER DATABASE " + DbName + " SET MULTI_USER ;";
                Script.ExecuteNonQuery(MasterConnection, CommandType.Text, strCmd);


            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// SqlDataAdapter.Fill names the first result table "Table", so this is true only when that
        /// table exists and has at least one row; null or any error gives false.
        /// </summary>
        public static bool CheckIfDataSetIsFull(DataSet Ds)
        {
            try
            {
                if (Ds != null)
                {
                    if (Ds.Tables["Table"].Rows.Count > 0)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Returns 0 for null, DBNull or an empty string; other values go through int.Parse, which
        /// throws on text that is not an integer.
        /// </summary>
        public static int CheckNullValueInt(object vValue)
        {
            if ((vValue != null) && (vValue != DBNull.Value))
            {
                if (vValue.ToString() != "")
                {
                    return int.Parse(vValue.ToString());
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return 0;
            }
        }
        /// <summary>
        /// Opens a fresh connection for each call and closes it through using; the command timeout
        /// reuses the connection timeout in seconds.
        /// </summary>
        public static void ExecuteNonQuery(string connectionString, CommandType commandType, string commandText)
        {
            SqlCommand cmd = null;
            SqlConnection cnn = null;
            try
            {
                using (cnn = new SqlConnection(connectionString))
                {
                    cnn.Open();
                    cmd = new SqlCommand();
                    cmd.Connection = cnn;
                    cmd.CommandTimeout = cnn.ConnectionTimeout;
                    cmd.CommandText = commandText;
                    cmd.CommandType = commandType;
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception Ex)
            {
                throw;
            }
        }
        /// <summary>
        /// Runs on the transaction's own connection, which the caller must keep open; no timeout is
        /// set, so the SqlCommand default applies.
        /// </summary>
        public static void ExecuteNonQuery(SqlTransaction sqlTrans, CommandType commandType, string commandText)
        {
            SqlCommand sqlCmd = null;
            try
            {
                sqlCmd = new SqlCommand();
                sqlCmd.Connection = sqlTrans.Connection;
                sqlCmd.Transaction = sqlTrans;
                sqlCmd.CommandText = commandText;
                sqlCmd.CommandType = commandType;
                sqlCmd.ExecuteNonQuery();
            }
            catch (Exception Ex)
            {
                throw;
            }
        }
        /// <summary>
        /// Fills a new DataSet and closes the connection before returning, so the result can be
        /// used without a live connection.
        /// </summary>
        public static DataSet ExecuteDataset(string connectionString, CommandType commandType, string commandText)
        {
            SqlCommand cmd;
            SqlConnection cnn;
            using (cnn = new SqlConnection(connectionString))
            {
                cnn.Open();
                cmd = new SqlCommand();
                cmd.Connection = cnn;
                cmd.CommandTimeout = cnn.ConnectionTimeout;
                cmd.CommandText = commandText;
                cmd.CommandType = commandType;
                using (SqlDataAdapter sqlAd = new SqlDataAdapter(cmd))
                {
                    DataSet ds = new DataSet();
                    sqlAd.Fill(ds);
                    // detach the SqlParameters from the command object, so they can be used again.
                    cmd.Parameters.Clear();
                    return ds;
                }
            }
        }

    }
}
