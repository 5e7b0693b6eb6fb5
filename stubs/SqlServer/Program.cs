// Stands in for SQL Server's process entry point.
Console.WriteLine("x");
