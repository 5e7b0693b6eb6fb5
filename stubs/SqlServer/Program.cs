// Stands in for the SQL Server service: listens for TDS clients on 127.0.0.1:1433 and gives each one a
// session backed by the project's private MariaDB server (its own schema `__tsql` holds what SQL Server
// keeps in its catalog and the helper functions that give results SQL Server's types).
using System.Net;
using System.Net.Sockets;
using System.Text;
using MySqlConnector;
using SqlServerStandIn;

Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
string socket = null; int port = 1433;
for (int i = 0; i < args.Length; i++)
{
    if (args[i] == "--socket") socket = args[++i];
    else if (args[i] == "--port") port = int.Parse(args[++i]);
    else if (args[i] == "--verbose") Session.Verbose = true;
}
if (socket == null) { Console.Error.WriteLine("usage: SqlServer --socket <mariadb socket> [--port 1433] [--verbose]"); return 2; }
Session.Verbose |= Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_VERBOSE") == "1";

var csb = new MySqlConnectionStringBuilder
{
    Server = socket, ConnectionProtocol = MySqlConnectionProtocol.UnixSocket, UserID = "root", Database = "master",
    Pooling = true, AllowUserVariables = true, ConvertZeroDateTime = true, UseAffectedRows = false, CharacterSet = "utf8mb4",
    DefaultCommandTimeout = 0, IgnoreCommandTransaction = true, TreatTinyAsBoolean = true, GuidFormat = MySqlGuidFormat.Char36, NoBackslashEscapes = true,
};
using (var boot = new MySqlConnection(csb.ConnectionString.Replace("Database=master;", "")))
{
    var b = new MySqlConnectionStringBuilder(csb.ConnectionString) { Database = "" };
    boot.ConnectionString = b.ConnectionString;
    boot.Open();
    foreach (var sql in new[]
    {
        "CREATE DATABASE IF NOT EXISTS `master` CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci",
        "CREATE DATABASE IF NOT EXISTS `__tsql` CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci",
        "CREATE TABLE IF NOT EXISTS `__tsql`.`databases` (name VARCHAR(128) PRIMARY KEY, mdf VARCHAR(1024), ldf VARCHAR(1024), created DATETIME(3))",
        "CREATE TABLE IF NOT EXISTS `__tsql`.`routines` (db VARCHAR(64), name VARCHAR(128), type VARCHAR(2), definition LONGTEXT, created DATETIME(3), PRIMARY KEY (db, name))",
        "CREATE TABLE IF NOT EXISTS `__tsql`.`logins` (name VARCHAR(128) PRIMARY KEY, created DATETIME(3))",
        "CREATE TABLE IF NOT EXISTS `__tsql`.`names` (db VARCHAR(64), lname VARCHAR(64), name VARCHAR(128), PRIMARY KEY (db, lname))",
        "CREATE TABLE IF NOT EXISTS `__tsql`.`constraints` (db VARCHAR(64), tbl VARCHAR(64), name VARCHAR(128), kind VARCHAR(2), col VARCHAR(64), PRIMARY KEY (db, name))",
        // CAST/CONVERT targets MariaDB lacks: the declared return type gives the result column SQL Server's type
        "CREATE OR REPLACE FUNCTION `__tsql`.`int`(x DECIMAL(65,10)) RETURNS INT DETERMINISTIC NO SQL RETURN TRUNCATE(x, 0)",
        "CREATE OR REPLACE FUNCTION `__tsql`.`bigint`(x DECIMAL(65,10)) RETURNS BIGINT DETERMINISTIC NO SQL RETURN TRUNCATE(x, 0)",
        "CREATE OR REPLACE FUNCTION `__tsql`.`smallint`(x DECIMAL(65,10)) RETURNS SMALLINT DETERMINISTIC NO SQL RETURN TRUNCATE(x, 0)",
        "CREATE OR REPLACE FUNCTION `__tsql`.`tinyint`(x DECIMAL(65,10)) RETURNS TINYINT UNSIGNED DETERMINISTIC NO SQL RETURN TRUNCATE(x, 0)",
        "CREATE OR REPLACE FUNCTION `__tsql`.`bit`(x VARCHAR(100)) RETURNS TINYINT(1) DETERMINISTIC NO SQL RETURN CASE WHEN x IS NULL THEN NULL WHEN LOWER(TRIM(x)) = 'true' THEN 1 WHEN LOWER(TRIM(x)) = 'false' THEN 0 ELSE x + 0 <> 0 END",
        "CREATE OR REPLACE FUNCTION `__tsql`.`guid`(x VARCHAR(64)) RETURNS CHAR(36) CHARACTER SET utf8mb4 DETERMINISTIC NO SQL RETURN LOWER(TRIM(BOTH '}' FROM TRIM(BOTH '{' FROM x)))",
    })
        new MySqlCommand(sql, boot).ExecuteNonQuery();
}
Session.MariaConnectionString = csb.ConnectionString;

// Binds only to the loopback address, so clients on other machines cannot connect, unlike a SQL
// Server instance with TCP/IP enabled, which by default listens on every interface.
var listener = new TcpListener(IPAddress.Loopback, port);
listener.Start();
Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} SQL Server stand-in listening on 127.0.0.1:{port} (MariaDB {socket})");
while (true)
{
    var client = listener.AcceptTcpClient();
    client.NoDelay = true;
    var session = new Session(client.GetStream());
    new Thread(session.Run) { IsBackground = true }.Start();
}
