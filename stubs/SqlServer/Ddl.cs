// Stands in for SQL Server's DDL: CREATE/ALTER/DROP TABLE, INDEX, VIEW, PROCEDURE and FUNCTION written as
// MariaDB DDL (IDENTITY → AUTO_INCREMENT, constraints, T-SQL types); procedures keep their T-SQL text,
// scalar functions become MariaDB stored functions.
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

static class Ddl
{
    static string Q(string s) => Translator.Q(s);

    public static void Run(Session s, TSqlStatement st, Scope sc, string text)
    {
        var tr = new Translator(s, sc);
        switch (st)
        {
            case CreateTableStatement ct:
                {
                    var name = ct.SchemaObjectName.BaseIdentifier.Value;
                    bool temp = name.StartsWith('#');
                    var sql = CreateTable(s, sc, tr.TableName(ct.SchemaObjectName), ct.Definition, temp, out var named);
                    s.NonQuery(sql);
                    var db = ct.SchemaObjectName.DatabaseIdentifier?.Value ?? s.Database;
                    if (temp) { s.TempTables.Add(name); if (sc.Depth > 0) sc.TempTables.Add(name); return; }
                    RememberName(s, db, name);
                    foreach (var (cn, kind, col) in named)
                        s.NonQuery("REPLACE INTO `__tsql`.`constraints` (db, tbl, name, kind, col) VALUES (@d, LOWER(@t), @n, @k, @c)", ("@d", db), ("@t", name), ("@n", cn), ("@k", kind), ("@c", col));
                    return;
                }
            case AlterTableAddTableElementStatement at: AlterAdd(s, tr, at); return;
            case AlterTableAlterColumnStatement ac: AlterColumn(s, tr, ac); return;
            case AlterTableDropTableElementStatement ad: AlterDrop(s, tr, ad); return;
            // Any other ALTER TABLE form, such as enabling or disabling a constraint or trigger
            // with CHECK/NOCHECK, returns here with no effect and no error, while SQL Server
            // carries it out.
            case AlterTableStatement: return;
            case CreateIndexStatement ci:
                // CLUSTERED, INCLUDE columns, filters and index options are not carried over here,
                // while SQL Server applies them.
                s.NonQuery($"CREATE {(ci.Unique ? "UNIQUE " : "")}INDEX {Q(ci.Name.Value)} ON {tr.TableName(ci.OnName)} ({Cols(ci.Columns)})");
                return;
            case DropIndexStatement di:
                foreach (var c in di.DropIndexClauses)
                {
                    if (c is DropIndexClause d) s.NonQuery($"DROP INDEX {(di.IsIfExists ? "IF EXISTS " : "")}{Q(d.Index.Value)} ON {tr.TableName(d.Object)}");
                    else if (c is BackwardsCompatibleDropIndexClause b)
                        s.NonQuery($"DROP INDEX {Q(b.Index.ChildIdentifier.Value)} ON {Q(b.Index.BaseIdentifier.Value)}");
                }
                return;
            case DropTableStatement dt:
                foreach (var o in dt.Objects)
                {
                    s.NonQuery($"DROP TABLE {(dt.IsIfExists ? "IF EXISTS " : "")}{tr.TableName(o)}");
                    var db = o.DatabaseIdentifier?.Value ?? s.Database;
                    s.TempTables.Remove(o.BaseIdentifier.Value);
                    s.NonQuery("DELETE FROM `__tsql`.`names` WHERE db = @d AND lname = LOWER(@n)", ("@d", db), ("@n", o.BaseIdentifier.Value));
                    s.NonQuery("DELETE FROM `__tsql`.`constraints` WHERE db = @d AND tbl = LOWER(@n)", ("@d", db), ("@n", o.BaseIdentifier.Value));
                }
                return;
            case DropViewStatement dv:
                foreach (var o in dv.Objects) s.NonQuery($"DROP VIEW {(dv.IsIfExists ? "IF EXISTS " : "")}{tr.TableName(o)}");
                return;
            case DropProcedureStatement or DropFunctionStatement:
                {
                    var d = (DropObjectsStatement)st;
                    foreach (var o in d.Objects)
                    {
                        var db = o.DatabaseIdentifier?.Value ?? s.Database;
                        int n = s.NonQuery("DELETE FROM `__tsql`.`routines` WHERE db = @d AND name = @n AND " + (st is DropProcedureStatement ? "type = 'P'" : "type <> 'P'"), ("@d", db), ("@n", o.BaseIdentifier.Value));
                        if (st is DropFunctionStatement) s.NonQuery($"DROP FUNCTION IF EXISTS {Q(db)}.{Q(o.BaseIdentifier.Value)}");
                        if (n == 0 && !d.IsIfExists)
                            throw new SqlError(3701, 11, $"Cannot drop the {(st is DropProcedureStatement ? "procedure" : "function")} '{o.BaseIdentifier.Value}', because it does not exist or you do not have permission.");
                    }
                    return;
                }
            // Other DROP statements over a list of objects, such as DROP TRIGGER, are accepted and
            // do nothing here, whereas SQL Server drops the object or raises an error when it does
            // not exist.
            case DropObjectsStatement: return;
            case ViewStatementBody vs:
                {
                    var cols = vs.Columns.Count > 0 ? " (" + string.Join(", ", vs.Columns.Select(c => Q(c.Value))) + ")" : "";
                    var body = new Translator(s, sc).Scan(vs.SelectStatement);
                    var sql = body.Select(vs.SelectStatement);
                    if (body.Params.Count > 0) throw new SqlError(40000, 16, "A view cannot use variables.");
                    s.NonQuery($"CREATE {(vs is CreateViewStatement ? "" : "OR REPLACE ")}VIEW {tr.TableName(vs.SchemaObjectName)}{cols} AS {sql}");
                    RememberName(s, vs.SchemaObjectName.DatabaseIdentifier?.Value ?? s.Database, vs.SchemaObjectName.BaseIdentifier.Value);
                    return;
                }
            case ProcedureStatementBody ps:
                StoreRoutine(s, ps.ProcedureReference.Name, "P", text, ps is CreateProcedureStatement, ps is AlterProcedureStatement);
                return;
            case FunctionStatementBody fs:
                {
                    var type = fs.ReturnType switch { ScalarFunctionReturnType => "FN", SelectFunctionReturnType => "IF", _ => "TF" };
                    // SQL Server accepts multi-statement table-valued functions; here creating one
                    // raises error 40000 and nothing is stored.
                    if (type == "TF") throw new SqlError(40000, 16, "Multi-statement table-valued functions are not supported by the SQL Server stand-in.");
                    StoreRoutine(s, fs.Name, type, text, fs is CreateFunctionStatement, fs is AlterFunctionStatement);
                    if (type == "FN") CreateScalarFunction(s, sc, fs);
                    return;
                }
        }
        throw new SqlError(40000, 16, $"{st.GetType().Name} is not supported by the SQL Server stand-in.");
    }

    public static void RememberName(Session s, string db, string name) =>
        s.NonQuery("REPLACE INTO `__tsql`.`names` (db, lname, name) VALUES (@d, LOWER(@n), @n)", ("@d", db), ("@n", name));

    static void StoreRoutine(Session s, SchemaObjectName n, string type, string text, bool create, bool alter)
    {
        var db = n.DatabaseIdentifier?.Value ?? s.Database; var name = n.BaseIdentifier.Value;
        bool exists = Convert.ToInt64(s.Scalar("SELECT COUNT(*) FROM `__tsql`.`routines` WHERE db = @d AND name = @n", ("@d", db), ("@n", name))) > 0;
        if (create && exists) throw new SqlError(2714, 16, $"There is already an object named '{name}' in the database.");
        if (alter && !exists) throw new SqlError(208, 16, $"Invalid object name '{name}'.");
        s.NonQuery("REPLACE INTO `__tsql`.`routines` (db, name, type, definition, created) VALUES (@d, @n, @t, @x, NOW(3))", ("@d", db), ("@n", name), ("@t", type), ("@x", text));
    }

    static string Cols(IEnumerable<ColumnWithSortOrder> cols) =>
        string.Join(", ", cols.Select(c => Q(c.Column.MultiPartIdentifier.Identifiers[^1].Value) + (c.SortOrder == SortOrder.Descending ? " DESC" : "")));

    // ------------------------------------------------------------------ tables
    sealed class Col { public string Name, Type, Tail; public int Chars; public bool Keyed; }

    /// <summary>CREATE TABLE in MariaDB for a T-SQL table definition; named receives the PK and DEFAULT constraint names.</summary>
    public static string CreateTable(Session s, Scope sc, string sqlName, TableDefinition def, bool temp, out List<(string name, string kind, string col)> named)
    {
        var tr = new Translator(s, sc);
        named = new();
        var cols = new List<Col>(); var cons = new List<string>(); var pk = new List<string>();
        string identity = null; long seed = 1;
        foreach (var cd in def.ColumnDefinitions)
            cols.Add(Column(tr, cd, temp, cons, named, pk, ref identity, ref seed));
        foreach (var tc in def.TableConstraints)
        {
            if (tc is UniqueConstraintDefinition { IsPrimaryKey: true } u)
            {
                pk.AddRange(u.Columns.Select(c => c.Column.MultiPartIdentifier.Identifiers[^1].Value));
                if (u.ConstraintIdentifier != null) named.Add((u.ConstraintIdentifier.Value, "PK", null));
            }
            else { var c = Constraint(tr, tc, temp, null); if (c != null) cons.Add(c); }
        }
        foreach (var ix in def.Indexes)
            cons.Add($"{(ix.Unique ? "UNIQUE " : "")}INDEX {Q(ix.Name.Value)} ({Cols(ix.Columns)})");
        foreach (var c in cols) if (pk.Contains(c.Name, StringComparer.OrdinalIgnoreCase) || cons.Any(x => x.Contains(Q(c.Name)))) c.Keyed = true;
        if (pk.Count > 0) cons.Insert(0, "PRIMARY KEY (" + string.Join(", ", pk.Select(Q)) + ")");
        if (identity != null && (pk.Count == 0 || !pk[0].Equals(identity, StringComparison.OrdinalIgnoreCase))) cons.Add($"KEY ({Q(identity)})");
        // MariaDB's 65,535-byte row limit: move the widest VARCHARs off-row
        while (cols.Sum(c => c.Chars > 0 ? c.Chars * 4 + 2 : 16) > 65000)
        {
            var wide = cols.Where(c => c.Chars > 255 && !c.Keyed).OrderByDescending(c => c.Chars).FirstOrDefault();
            if (wide == null) break;
            wide.Type = wide.Chars <= 16383 ? "TEXT" : "MEDIUMTEXT"; wide.Chars = 0;
        }
        var items = cols.Select(c => $"{Q(c.Name)} {c.Type}{c.Tail}").Concat(cons);
        return $"CREATE {(temp ? "TEMPORARY " : "")}TABLE {sqlName} ({string.Join(", ", items)}){(seed != 1 ? " AUTO_INCREMENT=" + seed : "")}";
    }

    static Col Column(Translator tr, ColumnDefinition cd, bool temp, List<string> cons, List<(string, string, string)> named, List<string> pk, ref string identity, ref long seed)
    {
        var name = cd.ColumnIdentifier.Value;
        if (cd.ComputedColumnExpression != null)
        {
            var t = tr.TypeOf(cd.ComputedColumnExpression) ?? new SqlType("nvarchar", 4000);
            return new Col { Name = name, Type = Translator.DdlType(t.Length < 0 ? new SqlType("nvarchar", 4000) : t), Tail = $" AS ({tr.Gen(cd.ComputedColumnExpression)}) VIRTUAL" };
        }
        var type = cd.DataType == null ? SqlType.NVarCharMax : Translator.TypeOf(cd.DataType);
        var col = new Col { Name = name, Type = Translator.DdlType(type) };
        if (col.Type.StartsWith("VARCHAR(") || col.Type.StartsWith("CHAR(")) col.Chars = type.Length;
        bool? nullable = null;
        var tail = new StringBuilder();
        foreach (var c in cd.Constraints)
        {
            switch (c)
            {
                case NullableConstraintDefinition n: nullable = n.Nullable; break;
                case UniqueConstraintDefinition u when u.IsPrimaryKey:
                    pk.Add(name); nullable = false;
                    if (u.ConstraintIdentifier != null) named.Add((u.ConstraintIdentifier.Value, "PK", name));
                    break;
                case DefaultConstraintDefinition d:
                    tail.Append(" DEFAULT (").Append(DefaultSql(tr, d.Expression, type)).Append(')');
                    if (d.ConstraintIdentifier != null) named.Add((d.ConstraintIdentifier.Value, "D", name));
                    break;
                default: { var x = Constraint(tr, c, temp, name); if (x != null) cons.Add(x); break; }
            }
        }
        if (cd.DefaultConstraint != null)
        {
            tail.Append(" DEFAULT (").Append(DefaultSql(tr, cd.DefaultConstraint.Expression, type)).Append(')');
            if (cd.DefaultConstraint.ConstraintIdentifier != null) named.Add((cd.DefaultConstraint.ConstraintIdentifier.Value, "D", name));
        }
        if (cd.IdentityOptions != null)
        {
            identity = name; nullable = false;
            if (cd.IdentityOptions.IdentitySeed != null) seed = long.Parse(((Literal)Strip(cd.IdentityOptions.IdentitySeed)).Value);
            tail.Append(" AUTO_INCREMENT");
        }
        col.Tail = (nullable == false ? " NOT NULL" : " NULL") + tail;
        return col;
    }

    static ScalarExpression Strip(ScalarExpression e) { while (e is ParenthesisExpression p) e = p.Expression; return e; }

    /// <summary>A DEFAULT expression MariaDB accepts (no stored functions): literals, NOW(), UUID().</summary>
    static string DefaultSql(Translator tr, ScalarExpression e, SqlType colType)
    {
        e = Strip(e);
        while (e is CastCall or ConvertCall)
            e = Strip(e is CastCall c ? c.Parameter : ((ConvertCall)e).Parameter);
        if (e is FunctionCall f)
            switch (f.FunctionName.Value.ToUpperInvariant())
            {
                case "GETDATE": case "SYSDATETIME": return colType.Name == "date" ? "CURDATE()" : "NOW(" + (colType.Name == "datetime" ? 3 : colType.Name is "datetime2" or "datetimeoffset" ? 6 : 0) + ")";
                case "GETUTCDATE": case "SYSUTCDATETIME": return "UTC_TIMESTAMP(" + (colType.Name == "datetime" ? 3 : 0) + ")";
                case "NEWID": case "NEWSEQUENTIALID": return "UUID()";
            }
        if (e is UnaryExpression u && Strip(u.Expression) is Literal l) return "-" + tr.Gen(l);
        return tr.Gen(e);
    }

    static string Constraint(Translator tr, ConstraintDefinition c, bool temp, string column)
    {
        var name = c.ConstraintIdentifier != null ? $"CONSTRAINT {Q(c.ConstraintIdentifier.Value)} " : "";
        switch (c)
        {
            case UniqueConstraintDefinition u:
                return $"{name}UNIQUE ({(u.Columns.Count > 0 ? Cols(u.Columns) : Q(column))})";
            case ForeignKeyConstraintDefinition fk:
                {
                    if (temp) return null;
                    var cols = fk.Columns.Count > 0 ? string.Join(", ", fk.Columns.Select(x => Q(x.Value))) : Q(column);
                    var refs = fk.ReferencedTableColumns.Count > 0 ? " (" + string.Join(", ", fk.ReferencedTableColumns.Select(x => Q(x.Value))) + ")" : "";
                    static string Act(DeleteUpdateAction a) => a switch { DeleteUpdateAction.Cascade => "CASCADE", DeleteUpdateAction.SetNull => "SET NULL", _ => null };
                    var sql = $"{name}FOREIGN KEY ({cols}) REFERENCES {tr.TableName(fk.ReferenceTableName)}{refs}";
                    // Only CASCADE and SET NULL are carried over: ON DELETE or ON UPDATE SET
                    // DEFAULT is dropped, which leaves MariaDB's default restriction, while SQL
                    // Server would set the column to its default.
                    if (Act(fk.DeleteAction) is string d) sql += " ON DELETE " + d;
                    if (Act(fk.UpdateAction) is string up) sql += " ON UPDATE " + up;
                    return sql;
                }
            case CheckConstraintDefinition ck: return $"{name}CHECK ({tr.Gen(ck.CheckCondition)})";
        }
        return null;
    }

    static string Table(Translator tr, SchemaObjectName n, out string db, out string name)
    {
        db = n.DatabaseIdentifier?.Value; name = n.BaseIdentifier.Value;
        return tr.TableName(n);
    }

    static void AlterAdd(Session s, Translator tr, AlterTableAddTableElementStatement at)
    {
        var t = Table(tr, at.SchemaObjectName, out var db, out var tname); db ??= s.Database;
        var parts = new List<string>(); var named = new List<(string, string, string)>();
        foreach (var cd in at.Definition.ColumnDefinitions)
        {
            string identity = null; long seed = 1; var cons = new List<string>(); var pk = new List<string>();
            var c = Column(tr, cd, false, cons, named, pk, ref identity, ref seed);
            parts.Add($"ADD COLUMN {Q(c.Name)} {c.Type}{c.Tail}");
            if (pk.Count > 0) parts.Add($"ADD PRIMARY KEY ({Q(c.Name)})");
            else if (identity != null) parts.Add($"ADD KEY ({Q(c.Name)})");
            parts.AddRange(cons.Select(x => "ADD " + x));
        }
        foreach (var tc in at.Definition.TableConstraints)
        {
            switch (tc)
            {
                case DefaultConstraintDefinition dc:
                    {
                        var colType = Catalog.ColumnType(s, db, tname, dc.Column.Value) ?? SqlType.NVarCharMax;
                        parts.Add($"ALTER COLUMN {Q(dc.Column.Value)} SET DEFAULT ({DefaultSql(tr, dc.Expression, colType)})");
                        if (dc.ConstraintIdentifier != null) named.Add((dc.ConstraintIdentifier.Value, "D", dc.Column.Value));
                        break;
                    }
                case UniqueConstraintDefinition { IsPrimaryKey: true } u:
                    parts.Add($"ADD PRIMARY KEY ({Cols(u.Columns)})");
                    if (u.ConstraintIdentifier != null) named.Add((u.ConstraintIdentifier.Value, "PK", null));
                    break;
                default: { var x = Constraint(tr, tc, false, null); if (x != null) parts.Add("ADD " + x); break; }
            }
        }
        foreach (var ix in at.Definition.Indexes) parts.Add($"ADD {(ix.Unique ? "UNIQUE " : "")}INDEX {Q(ix.Name.Value)} ({Cols(ix.Columns)})");
        if (parts.Count == 0) return;
        var sql = $"ALTER TABLE {t} {string.Join(", ", parts)}";
        // Only foreign_key_checks is switched off, so WITH NOCHECK skips the check of existing
        // rows for foreign keys alone; SQL Server's WITH NOCHECK also leaves existing rows
        // unchecked for a new CHECK constraint.
        if (at.ExistingRowsCheckEnforcement == ConstraintEnforcement.NoCheck)
        {
            s.NonQuery("SET foreign_key_checks = 0");
            try { s.NonQuery(sql); } finally { s.NonQuery("SET foreign_key_checks = 1"); }
        }
        else s.NonQuery(sql);
        foreach (var (cn, kind, col) in named)
            s.NonQuery("REPLACE INTO `__tsql`.`constraints` (db, tbl, name, kind, col) VALUES (@d, LOWER(@t), @n, @k, @c)", ("@d", db), ("@t", tname), ("@n", cn), ("@k", kind), ("@c", col));
    }

    static void AlterColumn(Session s, Translator tr, AlterTableAlterColumnStatement ac)
    {
        // An ALTER COLUMN without a data type, such as ADD ROWGUIDCOL or ADD PERSISTED, is ignored
        // here, while SQL Server applies it.
        if (ac.DataType == null) return;
        var t = Table(tr, ac.SchemaObjectName, out var db, out var tname); db ??= s.Database;
        var col = ac.ColumnIdentifier.Value;
        var rows = s.Rows("SELECT COLUMN_DEFAULT, EXTRA FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = @d AND TABLE_NAME = @t AND COLUMN_NAME = @c", ("@d", db), ("@t", tname), ("@c", col));
        if (rows.Count == 0) throw new SqlError(4924, 16, $"ALTER TABLE ALTER COLUMN failed because column '{col}' does not exist in table '{tname}'.");
        var def = rows[0][0] as string; var extra = rows[0][1] as string ?? "";
        var sql = $"ALTER TABLE {t} MODIFY COLUMN {Q(col)} {Translator.DdlType(Translator.TypeOf(ac.DataType))}" +
                  (ac.AlterTableAlterColumnOption == AlterTableAlterColumnOption.NotNull ? " NOT NULL" : " NULL") +
                  (def != null && def != "NULL" ? " DEFAULT " + (def.StartsWith('\'') || char.IsDigit(def[0]) || def[0] == '-' ? def : "(" + def + ")") : "") +
                  (extra.Contains("auto_increment") ? " AUTO_INCREMENT" : "");
        s.NonQuery(sql);
    }

    static void AlterDrop(Session s, Translator tr, AlterTableDropTableElementStatement ad)
    {
        var t = Table(tr, ad.SchemaObjectName, out var db, out var tname); db ??= s.Database;
        var parts = new List<string>(); var forget = new List<string>();
        var kind = TableElementType.NotSpecified;
        foreach (var el in ad.AlterTableDropTableElements)
        {
            var name = el.Name.Value;
            if (el.TableElementType != TableElementType.NotSpecified) kind = el.TableElementType;
            switch (kind)
            {
                case TableElementType.Column: parts.Add($"DROP COLUMN {(el.IsIfExists ? "IF EXISTS " : "")}{Q(name)}"); continue;
                case TableElementType.Index: parts.Add($"DROP INDEX {Q(name)}"); continue;
            }
            var k = s.Rows("SELECT kind, col FROM `__tsql`.`constraints` WHERE db = @d AND tbl = LOWER(@t) AND name = @n", ("@d", db), ("@t", tname), ("@n", name));
            if (k.Count > 0)
            {
                parts.Add((string)k[0][0] == "PK" ? "DROP PRIMARY KEY" : $"ALTER COLUMN {Q((string)k[0][1])} DROP DEFAULT");
                forget.Add(name);
                continue;
            }
            var type = s.Scalar("SELECT CONSTRAINT_TYPE FROM information_schema.TABLE_CONSTRAINTS WHERE CONSTRAINT_SCHEMA = @d AND TABLE_NAME = @t AND CONSTRAINT_NAME = @n", ("@d", db), ("@t", tname), ("@n", name)) as string;
            switch (type)
            {
                case "FOREIGN KEY": parts.Add($"DROP FOREIGN KEY {Q(name)}"); break;
                case "UNIQUE": parts.Add($"DROP INDEX {Q(name)}"); break;
                case "CHECK": parts.Add($"DROP CONSTRAINT {Q(name)}"); break;
                case "PRIMARY KEY": parts.Add("DROP PRIMARY KEY"); break;
                default:
                    if (!el.IsIfExists) throw new SqlError(3728, 16, $"'{name}' is not a constraint.");
                    break;
            }
        }
        if (parts.Count > 0) s.NonQuery($"ALTER TABLE {t} {string.Join(", ", parts)}");
        foreach (var name in forget) s.NonQuery("DELETE FROM `__tsql`.`constraints` WHERE db = @d AND tbl = LOWER(@t) AND name = @n", ("@d", db), ("@t", tname), ("@n", name));
    }

    /// <summary>sp_rename 'table', 'new' / 'table.column', 'new', 'COLUMN' / 'table.index', 'new', 'INDEX'.</summary>
    public static void Rename(Session s, List<object> args)
    {
        var from = Values.ToText(args[0]).Replace("[", "").Replace("]", "").Split('.').ToList();
        var to = Values.ToText(args[1]).Trim('[', ']');
        var kind = args.Count > 2 ? Values.ToText(args[2]).ToUpperInvariant() : "OBJECT";
        if (from.Count > 1 && from[0].Equals("dbo", StringComparison.OrdinalIgnoreCase) && kind == "OBJECT") from.RemoveAt(0);
        // A third argument other than COLUMN or INDEX is handled as a table rename here, while SQL
        // Server also takes kinds such as DATABASE or USERDATATYPE and rejects unknown ones.
        if (kind == "COLUMN") s.NonQuery($"ALTER TABLE {Q(from[^2])} RENAME COLUMN {Q(from[^1])} TO {Q(to)}");
        else if (kind == "INDEX") s.NonQuery($"ALTER TABLE {Q(from[^2])} RENAME INDEX {Q(from[^1])} TO {Q(to)}");
        else
        {
            s.NonQuery($"RENAME TABLE {Q(from[^1])} TO {Q(to)}");
            s.NonQuery("DELETE FROM `__tsql`.`names` WHERE db = @d AND lname = LOWER(@n)", ("@d", s.Database), ("@n", from[^1]));
            RememberName(s, s.Database, to);
        }
        Catalog.Invalidate(s.Database);
    }

    // ------------------------------------------------------------------ scalar functions → MariaDB stored functions
    static void CreateScalarFunction(Session s, Scope sc, FunctionStatementBody fs)
    {
        var db = fs.Name.DatabaseIdentifier?.Value ?? s.Database; var name = fs.Name.BaseIdentifier.Value;
        var vars = new Dictionary<string, SqlType>();
        foreach (var p in fs.Parameters) vars[Translator.VarKey(p.VariableName.Value)] = Translator.TypeOf(p.DataType);
        var decls = new DeclCollector(); fs.StatementList?.Accept(decls);
        var declSql = new StringBuilder();
        foreach (var d in decls.Items)
        {
            var key = Translator.VarKey(d.VariableName.Value);
            if (vars.ContainsKey(key)) continue;
            vars[key] = Translator.TypeOf(d.DataType);
            declSql.Append($"DECLARE _v_{Translator.Safe(d.VariableName.Value)} {Translator.DdlType(vars[key])}; ");
        }
        var tr = new Translator(s, sc) { RoutineVars = vars };
        var body = new StringBuilder();
        int label = 0;
        Stmts(tr, fs.StatementList?.Statements ?? new List<TSqlStatement>(), body, null, ref label);
        if (tr.Params.Count > 0) throw new SqlError(40000, 16, $"Function '{name}' uses something the SQL Server stand-in cannot run inside a MariaDB function ({string.Join(", ", tr.Params.Keys)}).");
        var ps = string.Join(", ", fs.Parameters.Select(p => $"_v_{Translator.Safe(p.VariableName.Value)} {Translator.DdlType(Translator.TypeOf(p.DataType))}"));
        var ret = Translator.DdlType(Translator.TypeOf(((ScalarFunctionReturnType)fs.ReturnType).DataType));
        // The body ends with RETURN NULL, so a function that reaches its end without a RETURN
        // yields NULL here, while SQL Server refuses to create a function whose last statement is
        // not RETURN.
        s.NonQuery($"CREATE OR REPLACE FUNCTION {Q(db)}.{Q(name)}({ps}) RETURNS {ret} NOT DETERMINISTIC READS SQL DATA BEGIN {declSql}DECLARE CONTINUE HANDLER FOR NOT FOUND BEGIN END; {body} RETURN NULL; END");
    }

    sealed class DeclCollector : TSqlFragmentVisitor
    {
        public List<DeclareVariableElement> Items = new();
        public override void Visit(DeclareVariableElement node) { if (node is not ProcedureParameter) Items.Add(node); }
    }

    static void Stmts(Translator tr, IList<TSqlStatement> list, StringBuilder sb, string loop, ref int label)
    {
        foreach (var st in list)
        {
            switch (st)
            {
                case DeclareVariableStatement d:
                    foreach (var e in d.Declarations.Where(e => e.Value != null))
                        sb.Append($"SET _v_{Translator.Safe(e.VariableName.Value)} = {tr.Gen(e.Value)}; ");
                    break;
                case SetVariableStatement sv:
                    {
                        var v = $"_v_{Translator.Safe(sv.Variable.Name)}";
                        var x = sv.AssignmentKind == AssignmentKind.Equals ? tr.Gen(sv.Expression)
                            : tr.Gen(new BinaryExpression { FirstExpression = sv.Variable, SecondExpression = sv.Expression, BinaryExpressionType = sv.AssignmentKind switch { AssignmentKind.SubtractEquals => BinaryExpressionType.Subtract, AssignmentKind.MultiplyEquals => BinaryExpressionType.Multiply, AssignmentKind.DivideEquals => BinaryExpressionType.Divide, _ => BinaryExpressionType.Add } });
                        sb.Append($"SET {v} = {x}; ");
                        break;
                    }
                case SelectStatement sel when sel.QueryExpression is QuerySpecification q && q.SelectElements.All(e => e is SelectSetVariable):
                    {
                        tr.Scan(sel);
                        var sql = tr.Select(sel);
                        // LIMIT 1 takes the first row, while in SQL Server a SELECT @v = ... over
                        // several rows leaves the value from the last row read.
                        if (q.TopRowFilter == null && q.OffsetClause == null) sql += " LIMIT 1";
                        sb.Append(sql).Append(" INTO ").Append(string.Join(", ", q.SelectElements.Cast<SelectSetVariable>().Select(e => "_v_" + Translator.Safe(e.Variable.Name)))).Append("; ");
                        break;
                    }
                case IfStatement i:
                    sb.Append("IF ").Append(tr.Scan(i.Predicate).Gen(i.Predicate)).Append(" THEN ");
                    Stmts(tr, new[] { i.ThenStatement }, sb, loop, ref label);
                    if (i.ElseStatement != null) { sb.Append("ELSE "); Stmts(tr, new[] { i.ElseStatement }, sb, loop, ref label); }
                    sb.Append("END IF; ");
                    break;
                case WhileStatement wh:
                    {
                        var l = "l" + (++label);
                        sb.Append($"{l}: WHILE {tr.Scan(wh.Predicate).Gen(wh.Predicate)} DO ");
                        Stmts(tr, new[] { wh.Statement }, sb, l, ref label);
                        sb.Append($"END WHILE {l}; ");
                        break;
                    }
                case BreakStatement when loop != null: sb.Append($"LEAVE {loop}; "); break;
                case ContinueStatement when loop != null: sb.Append($"ITERATE {loop}; "); break;
                case BeginEndBlockStatement b: Stmts(tr, b.StatementList.Statements, sb, loop, ref label); break;
                case ReturnStatement r: sb.Append("RETURN ").Append(r.Expression == null ? "NULL" : tr.Scan(r.Expression).Gen(r.Expression)).Append("; "); break;
                // Statements that SQL Server allows in a scalar function beyond those handled
                // above, such as cursor use or writes to a table variable, raise error 40000 here.
                default: throw new SqlError(40000, 16, $"{st.GetType().Name} inside a scalar function is not supported by the SQL Server stand-in.");
            }
        }
    }
}
