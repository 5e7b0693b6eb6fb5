// Stands in for SQL Server's T-SQL compiler: writes MariaDB SQL for T-SQL fragments parsed by ScriptDom
// (names, TOP/OFFSET, built-in functions, CONVERT styles, string +, T-SQL types, catalog views and probes).
using System.Collections;
using System.Globalization;
using System.Reflection;
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

sealed class Translator
{
    readonly Session s; readonly Scope scope;
    public readonly Dictionary<string, object> Params = new(StringComparer.OrdinalIgnoreCase);
    /// <summary>Set when writing the body of a MariaDB stored function: variables are local names, not parameters.</summary>
    public Dictionary<string, SqlType> RoutineVars;
    /// <summary>Ordinals of the top-level select list that SQL Server would leave without a column name.</summary>
    public readonly HashSet<int> Unnamed = new();
    readonly Dictionary<string, (string db, string table)> tables = new(StringComparer.OrdinalIgnoreCase);
    readonly Dictionary<string, QueryDerivedTable> derived = new(StringComparer.OrdinalIgnoreCase);
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    public Translator(Session session, Scope sc) { s = session; scope = sc; }

    public static string Q(string name) => "`" + name.Replace("`", "``") + "`";
    public static string Lit(string v) => v == null ? "NULL" : "'" + v.Replace("'", "''") + "'";
    string Db => s.Database;

    /// <summary>Collects the tables and aliases a statement names, for column type look-ups.</summary>
    public Translator Scan(TSqlFragment f)
    {
        if (f == null) return this;
        var v = new TableCollector(); f.Accept(v);
        foreach (var t in v.Named)
        {
            var name = t.SchemaObject.BaseIdentifier?.Value; if (name == null) continue;
            var db = t.SchemaObject.DatabaseIdentifier?.Value ?? Db;
            tables[t.Alias?.Value ?? name] = (db, name);
            tables.TryAdd(name, (db, name));
        }
        foreach (var d in v.Derived) if (d.Alias != null) derived[d.Alias.Value] = d;
        return this;
    }
    sealed class TableCollector : TSqlFragmentVisitor
    {
        public List<NamedTableReference> Named = new(); public List<QueryDerivedTable> Derived = new();
        public override void Visit(NamedTableReference node) => Named.Add(node);
        public override void Visit(QueryDerivedTable node) => Derived.Add(node);
    }

    // ------------------------------------------------------------------ generic writer
    static readonly Dictionary<Type, PropertyInfo[]> props = new();
    static PropertyInfo[] PropsOf(Type t)
    {
        lock (props)
        {
            if (!props.TryGetValue(t, out var p))
                props[t] = p = t.GetProperties().Where(x => x.GetIndexParameters().Length == 0 && x.Name != "ScriptTokenStream"
                    && (typeof(TSqlFragment).IsAssignableFrom(x.PropertyType) || (typeof(IEnumerable).IsAssignableFrom(x.PropertyType) && x.PropertyType != typeof(string)))).ToArray();
            return p;
        }
    }
    static void Kids(TSqlFragment f, List<TSqlFragment> into)
    {
        foreach (var p in PropsOf(f.GetType()))
        {
            var v = p.GetValue(f);
            if (v is TSqlFragment k) Add(k);
            else if (v is IEnumerable e) foreach (var x in e) if (x is TSqlFragment kk) Add(kk);
        }
        void Add(TSqlFragment k)
        {
            if (k.FirstTokenIndex < 0) Kids(k, into);
            else if (!into.Contains(k)) into.Add(k);
        }
    }

    /// <summary>Writes a fragment's own tokens, with every child fragment written by Gen.</summary>
    string Tokens(TSqlFragment f, Func<TSqlFragment, string> over = null)
    {
        var kids = new List<TSqlFragment>(); Kids(f, kids);
        kids = kids.OrderBy(k => k.FirstTokenIndex).ThenByDescending(k => k.LastTokenIndex).ToList();
        var sb = new StringBuilder(); int ki = 0;
        for (int i = f.FirstTokenIndex; i <= f.LastTokenIndex; i++)
        {
            while (ki < kids.Count && kids[ki].FirstTokenIndex < i) ki++;
            if (ki < kids.Count && kids[ki].FirstTokenIndex == i)
            {
                var k = kids[ki++]; sb.Append(over?.Invoke(k) ?? Gen(k)); i = k.LastTokenIndex; continue;
            }
            var tok = f.ScriptTokenStream[i];
            switch (tok.TokenType)
            {
                case TSqlTokenType.SingleLineComment: case TSqlTokenType.MultilineComment: sb.Append(' '); break;
                // A COLLATE clause is skipped together with its collation name, so the comparison
                // uses MariaDB's collation, whereas SQL Server applies the collation that is
                // named.
                case TSqlTokenType.Collate:
                    while (i + 1 <= f.LastTokenIndex && f.ScriptTokenStream[i + 1].TokenType == TSqlTokenType.WhiteSpace) i++;
                    i++; while (ki < kids.Count && kids[ki].FirstTokenIndex <= i) ki++;
                    break;
                case TSqlTokenType.Semicolon when i == f.LastTokenIndex: break;
                default: sb.Append(tok.Text); break;
            }
        }
        return sb.ToString();
    }

    public string Gen(TSqlFragment f)
    {
        switch (f)
        {
            case null: return "";
            case Identifier id: return Q(id.Value);
            case SchemaObjectName son: return TableName(son);
            case NamedTableReference nt: return Table(nt);
            case ColumnReferenceExpression c: return Column(c);
            case VariableReference v: return Var(v.Name);
            case GlobalVariableExpression g: return Global(g.Name);
            case StringLiteral sl: return Lit(sl.Value);
            case IntegerLiteral il: return il.Value;
            case NumericLiteral nl: return nl.Value;
            case RealLiteral rl: return rl.Value;
            case MoneyLiteral ml: return ml.Value.TrimStart('$', '€', '£');
            case BinaryLiteral bl: return "X'" + (bl.Value.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? bl.Value[2..] : bl.Value) + "'";
            case NullLiteral: return "NULL";
            case DefaultLiteral: return "DEFAULT";
            case IdentifierLiteral idl: return Lit(idl.Value);
            case ParenthesisExpression pe: return "(" + Gen(pe.Expression) + ")";
            case VariableTableReference vt: return Var(vt.Variable.Name) + (vt.Alias != null ? " AS " + Q(vt.Alias.Value) : "");
            case SchemaObjectFunctionTableReference sf:
                {
                    var (sel, fsc) = s.InlineFunction(sf.SchemaObject.DatabaseIdentifier?.Value ?? Db, sf.SchemaObject.BaseIdentifier.Value, sf.Parameters, scope);
                    var inner = new Translator(s, fsc).Scan(sel);
                    var sql = inner.Select(sel);
                    foreach (var p in inner.Params) Params[p.Key] = p.Value;
                    return "(" + sql + ") AS " + Q(sf.Alias?.Value ?? sf.SchemaObject.BaseIdentifier.Value);
                }
            case BinaryExpression be: return Binary(be);
            case FunctionCall fc: return Function(fc);
            // USER gives the fixed 'dbo'. CURRENT_USER, SESSION_USER and SYSTEM_USER all give the
            // session login here, whereas in SQL Server CURRENT_USER and SESSION_USER return the
            // database user name.
            case ParameterlessCall pc: return pc.ParameterlessCallType switch
            {
                ParameterlessCallType.CurrentTimestamp => "NOW(3)",
                ParameterlessCallType.User => "'dbo'",
                _ => Param("g_login", s.User),
            };
            case CastCall cc: return CastTo(TypeOf(cc.DataType, true), cc.Parameter, null);
            case ConvertCall cv: return CastTo(TypeOf(cv.DataType, true), cv.Parameter, cv.Style);
            case TryCastCall tc: return CastTo(TypeOf(tc.DataType, true), tc.Parameter, null);
            case TryConvertCall tv: return CastTo(TypeOf(tv.DataType, true), tv.Parameter, tv.Style);
            case LeftFunctionCall lf: return "LEFT(" + Args(lf.Parameters) + ")";
            case RightFunctionCall rf: return "RIGHT(" + Args(rf.Parameters) + ")";
            case IIfCall ii: return "IF(" + Gen(ii.Predicate) + ", " + Gen(ii.ThenExpression) + ", " + Gen(ii.ElseExpression) + ")";
            case CoalesceExpression ce: return "COALESCE(" + Args(ce.Expressions) + ")";
            case NullIfExpression ni: return "NULLIF(" + Gen(ni.FirstExpression) + ", " + Gen(ni.SecondExpression) + ")";
            case ExistsPredicate ep: return "EXISTS (" + Gen(ep.Subquery.QueryExpression) + ")";
            case ScalarSubquery sq when sq.QueryExpression is QuerySpecification { ForClause: XmlForClause xf } xq && xf.Options.Any(o => o.OptionKind == XmlForClauseOptions.Path)
                && xq.SelectElements.Count == 1 && xq.SelectElements[0] is SelectScalarExpression xe:
                {
                    // (SELECT ',' + x FROM ... FOR XML PATH('')): the string-concatenation idiom
                    var sb = new StringBuilder("(SELECT GROUP_CONCAT(").Append(Gen(xe.Expression));
                    if (xq.OrderByClause != null) sb.Append(' ').Append(Tokens(xq.OrderByClause));
                    sb.Append(" SEPARATOR '')");
                    if (xq.FromClause != null) sb.Append(' ').Append(Gen(xq.FromClause));
                    if (xq.WhereClause != null) sb.Append(' ').Append(Gen(xq.WhereClause));
                    return sb.Append(')').ToString();
                }
            case ScalarSubquery sq: return "(" + Gen(sq.QueryExpression) + ")";
            case BooleanNotExpression bn: return "NOT (" + Gen(bn.Expression) + ")";
            case BooleanParenthesisExpression bp: return "(" + Gen(bp.Expression) + ")";
            case BooleanBinaryExpression bb: return Gen(bb.FirstExpression) + (bb.BinaryExpressionType == BooleanBinaryExpressionType.And ? " AND " : " OR ") + Gen(bb.SecondExpression);
            case BooleanIsNullExpression isn: return Gen(isn.Expression) + (isn.IsNot ? " IS NOT NULL" : " IS NULL");
            case BooleanComparisonExpression bc:
                return Gen(bc.FirstExpression) + bc.ComparisonType switch
                {
                    BooleanComparisonType.Equals => " = ", BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => " <> ",
                    BooleanComparisonType.GreaterThan => " > ", BooleanComparisonType.LessThan => " < ", BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => " >= ",
                    BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => " <= ",
                    _ => throw new SqlError(40000, 16, $"Comparison {bc.ComparisonType} is not supported by the SQL Server stand-in."),
                } + Gen(bc.SecondExpression);
            case BooleanTernaryExpression bt when bt.TernaryExpressionType is BooleanTernaryExpressionType.Between or BooleanTernaryExpressionType.NotBetween:
                return Gen(bt.FirstExpression) + (bt.TernaryExpressionType == BooleanTernaryExpressionType.NotBetween ? " NOT BETWEEN " : " BETWEEN ") + Gen(bt.SecondExpression) + " AND " + Gen(bt.ThirdExpression);
            case InPredicate ip:
                return Gen(ip.Expression) + (ip.NotDefined ? " NOT IN (" : " IN (") + (ip.Subquery != null ? Gen(ip.Subquery.QueryExpression) : Args(ip.Values)) + ")";
            case QuerySpecification qs: return QuerySpec(qs, false);
            case BinaryQueryExpression bq: return BinaryQuery(bq);
            case SelectStatement ss: return Select(ss);
            case SelectScalarExpression se:
                return (se.Expression is VariableReference sv0 && TypeOf(sv0)?.Name is "bit" or "tinyint" or "smallint" or "bigint" or "uniqueidentifier" or "datetime" or "smalldatetime" or "date"
                        ? CastTo(TypeOf(sv0), sv0, null) : Gen(se.Expression)) + (se.ColumnName != null ? " AS " + Q(se.ColumnName.Identifier?.Value ?? se.ColumnName.Value) : "");
            case SelectStarExpression st: return st.Qualifier != null ? string.Join(".", st.Qualifier.Identifiers.Select(i => Q(i.Value)).TakeLast(1)) + ".*" : "*";
            case SelectSetVariable sv: return Gen(sv.Expression);
            case WhereClause wc: return wc.SearchCondition == null ? "" : "WHERE " + Gen(wc.SearchCondition);
            case FromClause fr: return "FROM " + string.Join(", ", fr.TableReferences.Select(Gen));
            // Table hints such as NOLOCK and OPTION hints produce no text, so the locking and plan
            // behaviour that SQL Server would apply does not happen here. TOP and OFFSET are
            // written separately by Limit.
            case TopRowFilter: case OffsetClause: case TableHint: case OptimizerHint: return "";
            case InsertStatement ins: return Insert(ins.InsertSpecification);
            case UpdateStatement up: return Update(up.UpdateSpecification);
            case DeleteStatement del: return Delete(del.DeleteSpecification);
            case UnqualifiedJoin uj when uj.UnqualifiedJoinType == UnqualifiedJoinType.OuterApply && uj.SecondTableReference is QueryDerivedTable { Alias: not null } ad && applied.ContainsKey(ad.Alias.Value):
                return Gen(uj.FirstTableReference);
            case UnqualifiedJoin uj when uj.UnqualifiedJoinType is UnqualifiedJoinType.CrossApply or UnqualifiedJoinType.OuterApply:
                throw new SqlError(40000, 16, "CROSS APPLY, and OUTER APPLY other than of a TOP (1) subquery, are not supported by the SQL Server stand-in.");
            case QualifiedJoin qj when qj.QualifiedJoinType == QualifiedJoinType.FullOuter:
                throw new SqlError(40000, 16, "FULL OUTER JOIN is not supported by the SQL Server stand-in.");
            case LikePredicate lp:
                return Gen(lp.FirstExpression) + (lp.NotDefined ? " NOT LIKE " : " LIKE ") + Gen(lp.SecondExpression) + (lp.EscapeExpression != null ? " ESCAPE " + Gen(lp.EscapeExpression) : "");
            default: return Tokens(f);
        }
    }

    string Args(IEnumerable<ScalarExpression> a) => string.Join(", ", a.Select(Gen));

    // ------------------------------------------------------------------ names
    public string TableName(SchemaObjectName n)
    {
        var b = n.BaseIdentifier?.Value ?? "";
        return n.DatabaseIdentifier != null && !b.StartsWith('#') ? Q(n.DatabaseIdentifier.Value) + "." + Q(b) : Q(b);
    }

    string Table(NamedTableReference nt)
    {
        var n = nt.SchemaObject;
        var cat = Catalog.ViewSql(n, n.DatabaseIdentifier != null ? Lit(n.DatabaseIdentifier.Value) : "DATABASE()");
        if (cat != null) return "(" + cat + ") AS " + Q(nt.Alias?.Value ?? n.BaseIdentifier.Value);
        return TableName(n) + (nt.Alias != null ? " AS " + Q(nt.Alias.Value) : "");
    }

    string Column(ColumnReferenceExpression c)
    {
        if (c.ColumnType == Microsoft.SqlServer.TransactSql.ScriptDom.ColumnType.Wildcard) return c.MultiPartIdentifier == null ? "*" : Q(c.MultiPartIdentifier.Identifiers[^1].Value) + ".*";
        if (c.MultiPartIdentifier == null) return c.ColumnType == Microsoft.SqlServer.TransactSql.ScriptDom.ColumnType.IdentityCol ? "`$IDENTITY`" : "*";
        var ids = c.MultiPartIdentifier.Identifiers.Select(i => i.Value).ToList();
        if (ids.Count == 2 && inlined.TryGetValue(ids[0], out var iq)) return "(" + Gen(Element(iq, ids[1]).Expression) + ")";
        if (ids.Count == 2 && applied.TryGetValue(ids[0], out var aq)) return AppliedColumn(aq, ids[1]);
        if (ids.Count == 1 && RoutineVars == null && ids[0].Equals("NULL", StringComparison.OrdinalIgnoreCase) && c.MultiPartIdentifier.Identifiers[0].QuoteType == QuoteType.NotQuoted) return "NULL";
        // A four-part name keeps its database, table and column parts, and a three-part name keeps
        // only table and column. The schema part is dropped in both cases, unlike SQL Server,
        // where the schema picks the table.
        if (ids.Count >= 4) ids = new() { ids[^4], ids[^2], ids[^1] };
        else if (ids.Count == 3) ids = new() { ids[1], ids[2] };
        return string.Join(".", ids.Select(Q));
    }

    // ------------------------------------------------------------------ variables and parameters
    public static string VarKey(string name) => name.TrimStart('@').ToLowerInvariant();
    public static string Safe(string name) => new string(VarKey(name).Select(ch => char.IsLetterOrDigit(ch) && ch < 128 ? ch : '_').ToArray());

    string Var(string name)
    {
        if (RoutineVars != null)
        {
            if (!RoutineVars.ContainsKey(VarKey(name))) throw new SqlError(137, 15, $"Must declare the scalar variable \"{name}\".");
            return "_v_" + Safe(name);
        }
        var v = scope.Find(name) ?? throw new SqlError(137, 15, $"Must declare the scalar variable \"{name}\".");
        if (v.Table != null) return Q(v.Table);
        var p = "v" + scope.Id + "_" + Safe(name);
        Params["@" + p] = v.Value ?? DBNull.Value;
        return v.Type?.Name switch
        {
            "datetime" or "datetime2" or "smalldatetime" or "datetimeoffset" => $"CAST(@{p} AS DATETIME(6))",
            "date" => $"CAST(@{p} AS DATE)",
            "time" => $"CAST(@{p} AS TIME(6))",
            _ => "@" + p,
        };
    }
    public string Param(string name, object value) { Params["@" + name] = value ?? DBNull.Value; return "@" + name; }

    string Global(string name)
    {
        switch (name.ToUpperInvariant())
        {
            case "@@ROWCOUNT": return Param("g_rowcount", (int)s.RowCount);
            case "@@IDENTITY": return "CAST(" + Param("g_identity", s.Identity) + " AS DECIMAL(38,0))";
            case "@@TRANCOUNT": return Param("g_trancount", s.TranCount);
            case "@@ERROR": return Param("g_error", scope.LastError);
            case "@@FETCH_STATUS": return Param("g_fetch", s.FetchStatus);
            case "@@SPID": return Param("g_spid", s.Spid);
            case "@@VERSION": return "CONCAT('Microsoft SQL Server " + Session.ProductVersion + " (stand-in on MariaDB ', VERSION(), ')')";
            case "@@SERVERNAME": return Param("g_server", Environment.MachineName);
            case "@@LANGUAGE": return "'us_english'";
            // @@DATEFIRST is always 7 here, whereas SQL Server follows SET DATEFIRST and the
            // session language.
            case "@@DATEFIRST": return "7";
            case "@@MAX_PRECISION": return "38";
            case "@@NESTLEVEL": return Param("g_nest", scope.Depth);
            // @@PROCID is always 0 here, whereas SQL Server gives the object ID of the module that
            // is running.
            case "@@PROCID": return "0";
            // @@OPTIONS is a fixed value here and does not follow SET options, unlike SQL Server.
            case "@@OPTIONS": return "5496";
            default: throw new SqlError(40000, 16, $"{name} is not supported by the SQL Server stand-in.");
        }
    }

    // ------------------------------------------------------------------ queries
    public string Select(SelectStatement ss)
    {
        var cte = ss.WithCtesAndXmlNamespaces == null ? "" : "WITH RECURSIVE " + string.Join(", ", ss.WithCtesAndXmlNamespaces.CommonTableExpressions.Select(c =>
            Q(c.ExpressionName.Value) + (c.Columns.Count > 0 ? " (" + string.Join(", ", c.Columns.Select(x => Q(x.Value))) + ")" : "") + " AS (" + Gen(c.QueryExpression) + ")")) + " ";
        return cte + (ss.QueryExpression is QuerySpecification q ? QuerySpec(q, true) : Gen(ss.QueryExpression));
    }

    // OUTER APPLY (SELECT TOP (1) ...) AS x: each x.column becomes a correlated scalar subquery
    readonly Dictionary<string, QuerySpecification> applied = new(StringComparer.OrdinalIgnoreCase);
    void FindApplies(TableReference t)
    {
        if (t is UnqualifiedJoin uj)
        {
            FindApplies(uj.FirstTableReference);
            if (uj.UnqualifiedJoinType == UnqualifiedJoinType.OuterApply && uj.SecondTableReference is QueryDerivedTable { Alias: not null, QueryExpression: QuerySpecification { TopRowFilter: not null } qs } d
                && Count(qs.TopRowFilter.Expression) == "1" && qs.SelectElements.All(e => e is SelectScalarExpression))
                applied[d.Alias.Value] = qs;
        }
        else if (t is JoinTableReference j) { FindApplies(j.FirstTableReference); FindApplies(j.SecondTableReference); }
    }
    readonly Dictionary<string, QuerySpecification> inlined = new(StringComparer.OrdinalIgnoreCase);
    static SelectScalarExpression Element(QuerySpecification qs, string col) =>
        qs.SelectElements.OfType<SelectScalarExpression>().FirstOrDefault(x => string.Equals(x.ColumnName?.Value ?? (x.Expression as ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers[^1].Value, col, StringComparison.OrdinalIgnoreCase))
        ?? throw new SqlError(207, 16, $"Invalid column name '{col}'.");
    string AppliedColumn(QuerySpecification qs, string col)
    {
        var e = Element(qs, col);
        var from = qs.FromClause; var wheres = new List<BooleanExpression>();
        string inner = null;
        // MariaDB has no LATERAL: a correlated derived table inside the subquery is inlined
        if (from?.TableReferences.Count == 1 && from.TableReferences[0] is QueryDerivedTable { Alias: not null, QueryExpression: QuerySpecification iq } d
            && iq.TopRowFilter == null && iq.GroupByClause == null && iq.UniqueRowFilter != UniqueRowFilter.Distinct && iq.HavingClause == null && iq.SelectElements.All(x => x is SelectScalarExpression))
        {
            inner = d.Alias.Value; inlined[inner] = iq; from = iq.FromClause;
            if (iq.WhereClause?.SearchCondition != null) wheres.Add(iq.WhereClause.SearchCondition);
        }
        if (qs.WhereClause?.SearchCondition != null) wheres.Add(qs.WhereClause.SearchCondition);
        try
        {
            var sb = new StringBuilder("(SELECT ").Append(Gen(e.Expression));
            if (from != null) sb.Append(' ').Append(Gen(from));
            if (wheres.Count > 0) sb.Append(" WHERE ").Append(string.Join(" AND ", wheres.Select(w => "(" + Gen(w) + ")")));
            if (qs.OrderByClause != null) sb.Append(' ').Append(Tokens(qs.OrderByClause));
            return sb.Append(" LIMIT 1)").ToString();
        }
        finally { if (inner != null) inlined.Remove(inner); }
    }

    string QuerySpec(QuerySpecification q, bool top)
    {
        if (q.FromClause != null) foreach (var t in q.FromClause.TableReferences) FindApplies(t);
        var sb = new StringBuilder("SELECT ");
        if (q.UniqueRowFilter == UniqueRowFilter.Distinct) sb.Append("DISTINCT ");
        if (q.ForClause != null) throw new SqlError(40000, 16, "FOR XML/JSON is not supported by the SQL Server stand-in.");
        var els = new List<string>();
        for (int i = 0; i < q.SelectElements.Count; i++)
        {
            var e = q.SelectElements[i];
            els.Add(Gen(e));
            if (top && e is SelectScalarExpression se && se.ColumnName == null && se.Expression is not ColumnReferenceExpression) Unnamed.Add(i);
        }
        if (q.SelectElements.Any(e => e is SelectStarExpression)) Unnamed.Clear();
        sb.Append(string.Join(", ", els));
        if (q.FromClause != null) sb.Append(' ').Append(Gen(q.FromClause));
        if (q.WhereClause != null) sb.Append(' ').Append(Gen(q.WhereClause));
        if (q.GroupByClause != null) sb.Append(' ').Append(Tokens(q.GroupByClause));
        if (q.HavingClause != null) sb.Append(' ').Append(Tokens(q.HavingClause));
        if (q.OrderByClause != null) sb.Append(' ').Append(Tokens(q.OrderByClause));
        sb.Append(Limit(q.TopRowFilter, q.OffsetClause));
        return sb.ToString();
    }

    string BinaryQuery(BinaryQueryExpression bq)
    {
        string Side(QueryExpression e) => e is QuerySpecification qs && (qs.TopRowFilter != null || qs.OrderByClause != null || qs.OffsetClause != null) ? "(" + Gen(e) + ")" : Gen(e);
        var op = bq.BinaryQueryExpressionType switch { BinaryQueryExpressionType.Except => "EXCEPT", BinaryQueryExpressionType.Intersect => "INTERSECT", _ => "UNION" };
        var sql = Side(bq.FirstQueryExpression) + " " + op + (bq.All ? " ALL " : " ") + Side(bq.SecondQueryExpression);
        if (bq.OrderByClause != null) sql += " " + Tokens(bq.OrderByClause);
        return sql + Limit(null, bq.OffsetClause);
    }

    string Limit(TopRowFilter top, OffsetClause off)
    {
        if (top != null)
        {
            if (top.Percent && Count(top.Expression) == "100") return "";
            if (top.Percent || top.WithTies) throw new SqlError(40000, 16, "TOP PERCENT / WITH TIES is not supported by the SQL Server stand-in.");
            return " LIMIT " + Count(top.Expression);
        }
        if (off != null) return " LIMIT " + (off.FetchExpression != null ? Count(off.FetchExpression) : "18446744073709551615") + " OFFSET " + Count(off.OffsetExpression);
        return "";
    }
    string Count(ScalarExpression e)
    {
        while (e is ParenthesisExpression p) e = p.Expression;
        if (e is IntegerLiteral il) return il.Value;
        if (RoutineVars != null) return Gen(e);
        var val = s.Evaluate(e, scope);
        return Values.IsNull(val) ? "0" : Convert.ToInt64(val, Inv).ToString(Inv);
    }

    // ------------------------------------------------------------------ DML
    string Target(TableReference t) => t is NamedTableReference nt ? TableName(nt.SchemaObject) : Gen(t);

    string Insert(InsertSpecification i)
    {
        if (i.OutputClause != null || i.OutputIntoClause != null) throw new SqlError(40000, 16, "INSERT ... OUTPUT is not supported by the SQL Server stand-in.");
        var sb = new StringBuilder(InsertHead(i));
        switch (i.InsertSource)
        {
            case ValuesInsertSource vs when vs.IsDefaultValues: sb.Append(" () VALUES ()"); break;
            case ValuesInsertSource vs: sb.Append(" VALUES ").Append(string.Join(", ", vs.RowValues.Select(r => "(" + Args(r.ColumnValues) + ")"))); break;
            case SelectInsertSource ss: sb.Append(' ').Append(ss.Select is QuerySpecification q ? QuerySpec(q, false) : Gen(ss.Select)); break;
            default: throw new SqlError(40000, 16, "INSERT ... EXEC is not supported by the SQL Server stand-in.");
        }
        return sb.ToString();
    }

    public string InsertHead(InsertSpecification i) =>
        "INSERT INTO " + Target(i.Target) + (i.Columns.Count > 0 ? " (" + string.Join(", ", i.Columns.Select(c => Q(c.MultiPartIdentifier.Identifiers[^1].Value))) + ")" : "");

    bool TargetInFrom(TableReference target, FromClause from, out string name)
    {
        name = target is NamedTableReference nt ? nt.SchemaObject.BaseIdentifier.Value : null;
        if (name == null) return false;
        var v = new TableCollector(); from.Accept(v);
        var n = name;
        return v.Named.Any(t => string.Equals(t.Alias?.Value, n, StringComparison.OrdinalIgnoreCase) || (t.Alias == null && string.Equals(t.SchemaObject.BaseIdentifier.Value, n, StringComparison.OrdinalIgnoreCase)))
            || v.Derived.Any(d => string.Equals(d.Alias?.Value, n, StringComparison.OrdinalIgnoreCase));
    }

    string Update(UpdateSpecification u)
    {
        if (u.OutputClause != null || u.OutputIntoClause != null) throw new SqlError(40000, 16, "UPDATE ... OUTPUT is not supported by the SQL Server stand-in.");
        var sb = new StringBuilder("UPDATE ");
        string qual = null;
        if (u.FromClause == null) sb.Append(Target(u.Target));
        else
        {
            sb.Append(string.Join(", ", u.FromClause.TableReferences.Select(Gen)));
            if (!TargetInFrom(u.Target, u.FromClause, out qual)) sb.Append(", ").Append(Target(u.Target));
        }
        var sets = new List<string>();
        foreach (var sc in u.SetClauses)
        {
            if (sc is not AssignmentSetClause a || a.Column == null) throw new SqlError(40000, 16, "This form of UPDATE SET is not supported by the SQL Server stand-in.");
            var col = Gen(a.Column);
            if (qual != null && a.Column.MultiPartIdentifier.Count == 1) col = Q(qual) + "." + col;
            var val = Gen(a.NewValue);
            sets.Add(col + " = " + a.AssignmentKind switch
            {
                AssignmentKind.AddEquals => IsString(a.Column) || IsString(a.NewValue) ? $"CONCAT({col}, {val})" : $"{col} + ({val})",
                AssignmentKind.SubtractEquals => $"{col} - ({val})",
                AssignmentKind.MultiplyEquals => $"{col} * ({val})",
                AssignmentKind.DivideEquals => $"{col} / ({val})",
                _ => val,
            });
        }
        sb.Append(" SET ").Append(string.Join(", ", sets));
        if (u.WhereClause != null) sb.Append(' ').Append(Gen(u.WhereClause));
        if (u.TopRowFilter != null) sb.Append(Limit(u.TopRowFilter, null));
        return sb.ToString();
    }

    string Delete(DeleteSpecification d)
    {
        if (d.OutputClause != null || d.OutputIntoClause != null) throw new SqlError(40000, 16, "DELETE ... OUTPUT is not supported by the SQL Server stand-in.");
        if (d.FromClause == null)
            return "DELETE FROM " + Target(d.Target) + (d.WhereClause != null ? " " + Gen(d.WhereClause) : "") + Limit(d.TopRowFilter, null);
        // When DELETE has a FROM clause its TOP filter is not applied, so every matching row is
        // deleted. SQL Server deletes at most the TOP count.
        var from = string.Join(", ", d.FromClause.TableReferences.Select(Gen));
        if (!TargetInFrom(d.Target, d.FromClause, out var name)) from = Target(d.Target) + ", " + from;
        return "DELETE " + Q(name) + " FROM " + from + (d.WhereClause != null ? " " + Gen(d.WhereClause) : "");
    }

    // ------------------------------------------------------------------ expressions
    string Binary(BinaryExpression be)
    {
        if (be.BinaryExpressionType == BinaryExpressionType.Add && (IsString(be.FirstExpression) || IsString(be.SecondExpression)))
        {
            var parts = new List<string>(); Flatten(be, parts);
            return "CONCAT(" + string.Join(", ", parts) + ")";
        }
        var a = Gen(be.FirstExpression); var b = Gen(be.SecondExpression);
        if (be.BinaryExpressionType is BinaryExpressionType.Add or BinaryExpressionType.Subtract && TypeOf(be.FirstExpression)?.IsDate == true && TypeOf(be.SecondExpression)?.IsNumeric == true)
            return $"{(be.BinaryExpressionType == BinaryExpressionType.Add ? "DATE_ADD" : "DATE_SUB")}({a}, INTERVAL ({b}) * 86400000000 MICROSECOND)";
        switch (be.BinaryExpressionType)
        {
            case BinaryExpressionType.Divide when IsInt(be.FirstExpression) && IsInt(be.SecondExpression): return $"{a} DIV {b}";
            case BinaryExpressionType.Modulo: return $"{a} % {b}";
            case BinaryExpressionType.Add: return $"{a} + {b}";
            case BinaryExpressionType.Subtract: return $"{a} - {b}";
            case BinaryExpressionType.Multiply: return $"{a} * {b}";
            case BinaryExpressionType.Divide: return $"{a} / {b}";
            case BinaryExpressionType.BitwiseAnd: return $"{a} & {b}";
            case BinaryExpressionType.BitwiseOr: return $"{a} | {b}";
            case BinaryExpressionType.BitwiseXor: return $"{a} ^ {b}";
            default: return Tokens(be);
        }
    }
    void Flatten(ScalarExpression e, List<string> parts)
    {
        if (e is BinaryExpression b && b.BinaryExpressionType == BinaryExpressionType.Add && (IsString(b.FirstExpression) || IsString(b.SecondExpression)))
        { Flatten(b.FirstExpression, parts); Flatten(b.SecondExpression, parts); }
        else parts.Add(Gen(e));
    }

    bool IsString(ScalarExpression e) => TypeOf(e)?.IsString == true;
    bool IsInt(ScalarExpression e) { var t = TypeOf(e); return t != null && (t.IsInteger || t.Name == "bit"); }

    /// <summary>The T-SQL type an expression has, as far as the stand-in can tell (null when unknown).</summary>
    public SqlType TypeOf(ScalarExpression e)
    {
        switch (e)
        {
            case StringLiteral: return new SqlType("varchar", 8000);
            case IntegerLiteral il: return long.TryParse(il.Value, out var n) && n is > int.MaxValue or < int.MinValue ? new SqlType("decimal", 0, 19, 0) : SqlType.Int;
            case NumericLiteral: case MoneyLiteral: return new SqlType("decimal", 0, 38, 10);
            case RealLiteral: return SqlType.Float;
            case ParenthesisExpression p: return TypeOf(p.Expression);
            case UnaryExpression u: return TypeOf(u.Expression);
            case VariableReference v:
                if (RoutineVars != null) return RoutineVars.GetValueOrDefault(VarKey(v.Name));
                return scope.Find(v.Name)?.Type;
            case GlobalVariableExpression g: return g.Name.ToUpperInvariant() is "@@VERSION" or "@@SERVERNAME" or "@@LANGUAGE" ? SqlType.NVarCharMax : SqlType.Int;
            case CastCall c: return TypeOf(c.DataType, true);
            case ConvertCall c: return TypeOf(c.DataType, true);
            case TryCastCall c: return TypeOf(c.DataType, true);
            case TryConvertCall c: return TypeOf(c.DataType, true);
            case LeftFunctionCall: case RightFunctionCall: return SqlType.NVarCharMax;
            case CoalesceExpression ce: return ce.Expressions.Select(TypeOf).FirstOrDefault(t => t != null);
            case NullIfExpression ni: return TypeOf(ni.FirstExpression);
            case IIfCall ii: return TypeOf(ii.ThenExpression) ?? TypeOf(ii.ElseExpression);
            case SearchedCaseExpression sc: return sc.WhenClauses.Select(w => TypeOf(w.ThenExpression)).Append(TypeOf(sc.ElseExpression)).FirstOrDefault(t => t != null);
            case SimpleCaseExpression sc: return sc.WhenClauses.Select(w => TypeOf(w.ThenExpression)).Append(TypeOf(sc.ElseExpression)).FirstOrDefault(t => t != null);
            case ScalarSubquery sq: return sq.QueryExpression is QuerySpecification q && q.SelectElements.FirstOrDefault() is SelectScalarExpression se ? Scan(q).TypeOf(se.Expression) : null;
            case BinaryExpression b:
                {
                    var x = TypeOf(b.FirstExpression); var y = TypeOf(b.SecondExpression);
                    if (b.BinaryExpressionType == BinaryExpressionType.Add && (x?.IsString == true || y?.IsString == true)) return SqlType.NVarCharMax;
                    if (x == null || y == null) return null;
                    if (x.IsDate) return x;
                    string[] rank = { "float", "real", "decimal", "numeric", "money", "bigint", "int", "smallint", "tinyint", "bit" };
                    int rx = Array.IndexOf(rank, x.Name), ry = Array.IndexOf(rank, y.Name);
                    if (rx < 0 || ry < 0) return null;
                    var r = rx <= ry ? x : y;
                    return r.Name is "smallint" or "tinyint" or "bit" ? SqlType.Int : r;
                }
            case ColumnReferenceExpression c: return ColumnType(c);
            case FunctionCall f:
                {
                    var name = f.FunctionName.Value.ToUpperInvariant();
                    if (f.CallTarget is MultiPartIdentifierCallTarget ct)
                        return s.UdfType(ct.MultiPartIdentifier.Identifiers.Count >= 2 ? ct.MultiPartIdentifier.Identifiers[0].Value : Db, f.FunctionName.Value);
                    if (f.CallTarget != null) return null;
                    switch (name)
                    {
                        case "SUBSTRING": case "LTRIM": case "RTRIM": case "TRIM": case "UPPER": case "LOWER": case "REPLACE": case "REPLICATE": case "STUFF": case "STR":
                        case "DATENAME": case "CHAR": case "NCHAR": case "SPACE": case "REVERSE": case "CONCAT": case "CONCAT_WS": case "FORMAT": case "NEWID": case "DB_NAME":
                        case "OBJECT_NAME": case "SUSER_SNAME": case "SUSER_NAME": case "USER_NAME": case "HOST_NAME": case "APP_NAME": case "ERROR_MESSAGE": case "QUOTENAME": case "STRING_AGG":
                            return name == "NEWID" ? SqlType.Guid : SqlType.NVarCharMax;
                        case "LEN": case "CHARINDEX": case "PATINDEX": case "DATEDIFF": case "DATEPART": case "YEAR": case "MONTH": case "DAY": case "COUNT":
                        case "ASCII": case "UNICODE": case "DATALENGTH": case "ERROR_NUMBER": case "ERROR_SEVERITY": case "ERROR_STATE": case "ERROR_LINE": case "OBJECT_ID": case "DB_ID": case "ISNUMERIC":
                            return SqlType.Int;
                        case "COUNT_BIG": case "ROW_NUMBER": case "RANK": case "DENSE_RANK": return SqlType.BigInt;
                        // EOMONTH and DATEFROMPARTS are typed as datetime here, although SQL
                        // Server returns date for both. This changes later choices such as how
                        // CONVERT to a string formats the result.
                        case "GETDATE": case "GETUTCDATE": case "SYSDATETIME": case "SYSUTCDATETIME": case "DATEADD": case "EOMONTH": case "DATEFROMPARTS": return SqlType.DateTime;
                        case "ISNULL": return f.Parameters.Count > 0 ? TypeOf(f.Parameters[0]) ?? TypeOf(f.Parameters[^1]) : null;
                        case "SUM": case "AVG":
                            {
                                var t = f.Parameters.Count > 0 ? TypeOf(f.Parameters[0]) : null;
                                return t == null ? null : t.Name is "tinyint" or "smallint" or "bit" ? SqlType.Int : t.Name is "decimal" or "numeric" ? new SqlType("decimal", 0, 38, t.Scale) : t;
                            }
                        case "MIN": case "MAX": case "ABS": case "ROUND": case "FLOOR": case "CEILING": case "SIGN":
                            return f.Parameters.Count > 0 ? TypeOf(f.Parameters[0]) : null;
                        case "SCOPE_IDENTITY": case "IDENT_CURRENT": return SqlType.Decimal38;
                        case "RAND": case "POWER": case "SQRT": case "LOG": case "LOG10": case "EXP": case "PI": return SqlType.Float;
                    }
                    return null;
                }
        }
        return null;
    }

    SqlType ColumnType(ColumnReferenceExpression c)
    {
        if (c.MultiPartIdentifier == null) return null;
        var ids = c.MultiPartIdentifier.Identifiers;
        var col = ids[^1].Value;
        if (ids.Count >= 2)
        {
            var q = ids[^2].Value;
            if (tables.TryGetValue(q, out var t)) return Catalog.ColumnType(s, t.db, t.table, col);
            if (derived.TryGetValue(q, out var d)) return DerivedColumn(d, col);
            return null;
        }
        foreach (var t in tables.Values) { var ty = Catalog.ColumnType(s, t.db, t.table, col); if (ty != null) return ty; }
        return null;
    }
    int depth;
    SqlType DerivedColumn(QueryDerivedTable d, string col)
    {
        if (d.QueryExpression is not QuerySpecification q || depth > 8) return null;
        foreach (var e in q.SelectElements.OfType<SelectScalarExpression>())
        {
            var name = e.ColumnName?.Value ?? (e.Expression as ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers[^1].Value;
            if (!string.Equals(name, col, StringComparison.OrdinalIgnoreCase)) continue;
            depth++;
            try { return TypeOf(e.Expression); } finally { depth--; }
        }
        return null;
    }

    // ------------------------------------------------------------------ functions
    static readonly Dictionary<string, string> DateUnits = new(StringComparer.OrdinalIgnoreCase)
    {
        ["year"] = "YEAR", ["yy"] = "YEAR", ["yyyy"] = "YEAR", ["quarter"] = "QUARTER", ["qq"] = "QUARTER", ["q"] = "QUARTER",
        ["month"] = "MONTH", ["mm"] = "MONTH", ["m"] = "MONTH", ["dayofyear"] = "DAY", ["dy"] = "DAY", ["y"] = "DAY",
        ["day"] = "DAY", ["dd"] = "DAY", ["d"] = "DAY", ["week"] = "WEEK", ["wk"] = "WEEK", ["ww"] = "WEEK", ["weekday"] = "DAY", ["dw"] = "DAY", ["w"] = "DAY",
        ["hour"] = "HOUR", ["hh"] = "HOUR", ["minute"] = "MINUTE", ["mi"] = "MINUTE", ["n"] = "MINUTE", ["second"] = "SECOND", ["ss"] = "SECOND", ["s"] = "SECOND",
        ["millisecond"] = "MILLISECOND", ["ms"] = "MILLISECOND", ["microsecond"] = "MICROSECOND", ["mcs"] = "MICROSECOND",
    };
    static string Unit(ScalarExpression e)
    {
        var name = e switch { IdentifierLiteral il => il.Value, ColumnReferenceExpression c => c.MultiPartIdentifier.Identifiers[^1].Value, StringLiteral sl => sl.Value, _ => "" };
        if (name.Equals("weekday", StringComparison.OrdinalIgnoreCase) || name.Equals("dw", StringComparison.OrdinalIgnoreCase) || name.Equals("w", StringComparison.OrdinalIgnoreCase)) return "WEEKDAY";
        if (name.Equals("dayofyear", StringComparison.OrdinalIgnoreCase) || name.Equals("dy", StringComparison.OrdinalIgnoreCase) || name.Equals("y", StringComparison.OrdinalIgnoreCase)) return "DAYOFYEAR";
        if (name.Equals("iso_week", StringComparison.OrdinalIgnoreCase) || name.Equals("isowk", StringComparison.OrdinalIgnoreCase)) return "ISO_WEEK";
        return DateUnits.TryGetValue(name, out var u) ? u : throw new SqlError(155, 15, $"'{name}' is not a recognized datepart option.");
    }

    string Function(FunctionCall f)
    {
        var name = f.FunctionName.Value.ToUpperInvariant();
        var a = f.Parameters.Select(Gen).ToList();
        var over = f.OverClause != null ? " " + Tokens(f.OverClause) : "";
        var distinct = f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "";
        if (f.CallTarget != null)
        {
            if (f.CallTarget is MultiPartIdentifierCallTarget mt)
            {
                var ids = mt.MultiPartIdentifier.Identifiers;
                var db = ids.Count >= 2 ? ids[0].Value : Db;
                if (ids.Count == 1 && !ids[0].Value.Equals("dbo", StringComparison.OrdinalIgnoreCase) && !ids[0].Value.Equals("sys", StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(40000, 16, $"Method calls on '{ids[0].Value}' are not supported by the SQL Server stand-in.");
                return Q(db) + "." + Q(f.FunctionName.Value) + "(" + string.Join(", ", a) + ")";
            }
            throw new SqlError(40000, 16, "This function call form is not supported by the SQL Server stand-in.");
        }
        string A(int i) => i < a.Count ? a[i] : "NULL";
        switch (name)
        {
            case "ISNULL": return $"IFNULL({A(0)}, {A(1)})";
            case "GETDATE": return "NOW(3)";
            case "GETUTCDATE": return "UTC_TIMESTAMP(3)";
            case "SYSDATETIME": case "SYSDATETIMEOFFSET": return "NOW(6)";
            case "SYSUTCDATETIME": return "UTC_TIMESTAMP(6)";
            case "LEN": return $"{Fn("int")}(CHAR_LENGTH(RTRIM({A(0)})))";
            // LENGTH counts the bytes MariaDB stores. For nvarchar 'abc' SQL Server reports 6
            // bytes, but with a character set that stores ASCII in one byte this gives 3.
            case "DATALENGTH": return $"{Fn("int")}(LENGTH({A(0)}))";
            case "CHARINDEX": return a.Count > 2 ? $"LOCATE({A(0)}, {A(1)}, {A(2)})" : $"LOCATE({A(0)}, {A(1)})";
            case "PATINDEX":
                if (f.Parameters[0] is StringLiteral pl && pl.Value.Length >= 2 && pl.Value.StartsWith('%') && pl.Value.EndsWith('%') && pl.Value.IndexOfAny("%_[".ToCharArray(), 1) == pl.Value.Length - 1)
                    return $"LOCATE({Lit(pl.Value[1..^1])}, {A(1)})";
                throw new SqlError(40000, 16, "PATINDEX with wildcards is not supported by the SQL Server stand-in.");
            case "SUBSTRING":
                if (f.Parameters[1] is IntegerLiteral sil && int.Parse(sil.Value) >= 1) return $"SUBSTRING({A(0)}, {A(1)}, {A(2)})";
                return $"SUBSTRING({A(0)}, GREATEST({A(1)}, 1), GREATEST(({A(2)}) + LEAST({A(1)}, 1) - 1, 0))";
            case "REPLICATE": return $"REPEAT({A(0)}, {A(1)})";
            case "STUFF": return $"INSERT({A(0)}, {A(1)}, {A(2)}, {A(3)})";
            case "STR":
                {
                    // LPAD cuts a number that is too long for the given length. For STR(12345, 3)
                    // SQL Server returns '***', but this gives '123'.
                    var len = a.Count > 1 ? a[1] : "10"; var dec = a.Count > 2 ? f.Parameters[2] is IntegerLiteral dl ? dl.Value : "0" : "0";
                    return $"LPAD(CAST(ROUND({A(0)}, {dec}) AS DECIMAL(38,{dec})), {len}, ' ')";
                }
            case "CONCAT": return "CONCAT_WS(''" + string.Concat(a.Select(x => ", " + x)) + ")";
            case "NCHAR": case "CHAR": return $"CHAR({A(0)} USING utf8mb4)";
            // ORD gives the value of a character's multibyte encoding, not its code point. For 'é'
            // in UTF-8 that is 50089, where SQL Server's UNICODE returns 233.
            case "UNICODE": return $"ORD({A(0)})";
            case "QUOTENAME": return a.Count > 1 ? $"CONCAT(LEFT({A(1)},1), {A(0)}, IF(LEFT({A(1)},1)='[', ']', LEFT({A(1)},1)))" : $"CONCAT('[', REPLACE({A(0)}, ']', ']]'), ']')";
            case "NEWID": return $"{Fn("guid")}(UUID())";
            case "SQUARE": return $"POW({A(0)}, 2)";
            case "ROUND": return a.Count > 2 ? $"IF({A(2)} = 0, ROUND({A(0)}, {A(1)}), TRUNCATE({A(0)}, {A(1)}))" : $"ROUND({A(0)}, {A(1)})";
            case "ATN2": return $"ATAN2({A(0)}, {A(1)})";
            case "STDEV": return $"STDDEV_SAMP({distinct}{A(0)}){over}";
            case "STDEVP": return $"STDDEV_POP({distinct}{A(0)}){over}";
            case "VAR": return $"VAR_SAMP({distinct}{A(0)}){over}";
            case "VARP": return $"VAR_POP({distinct}{A(0)}){over}";
            case "COUNT": return $"{Fn("int")}(COUNT({distinct}{A(0)}){over})";
            case "COUNT_BIG": return $"COUNT({distinct}{A(0)}){over}";
            case "SUM": case "AVG": case "MIN": case "MAX":
                {
                    var inner = $"{name}({distinct}{A(0)}){over}";
                    var t = f.Parameters.Count > 0 ? TypeOf(f.Parameters[0]) : null;
                    if (t == null) return inner;
                    if (name is "SUM" or "AVG") return t.Name switch { "int" or "smallint" or "tinyint" => $"{Fn("int")}({inner})", "bigint" => $"{Fn("bigint")}({inner})", _ => inner };
                    return t.Name == "bit" ? $"{Fn("bit")}({inner})" : inner;
                }
            case "STRING_AGG": return $"GROUP_CONCAT({A(0)} SEPARATOR {A(1)})";
            case "DATEADD":
                {
                    var u = Unit(f.Parameters[0]);
                    return u switch
                    {
                        "WEEKDAY" or "DAYOFYEAR" => $"DATE_ADD({A(2)}, INTERVAL ({A(1)}) DAY)",
                        "MILLISECOND" => $"DATE_ADD({A(2)}, INTERVAL ({A(1)}) * 1000 MICROSECOND)",
                        _ => $"DATE_ADD({A(2)}, INTERVAL ({A(1)}) {u})",
                    };
                }
            case "DATEDIFF": case "DATEDIFF_BIG":
                {
                    string x = A(1), y = A(2);
                    var expr = Unit(f.Parameters[0]) switch
                    {
                        "YEAR" => $"YEAR({y}) - YEAR({x})",
                        "QUARTER" => $"(YEAR({y}) * 4 + QUARTER({y})) - (YEAR({x}) * 4 + QUARTER({x}))",
                        "MONTH" => $"(YEAR({y}) * 12 + MONTH({y})) - (YEAR({x}) * 12 + MONTH({x}))",
                        "WEEK" => $"((TO_DAYS({y}) - DAYOFWEEK({y})) - (TO_DAYS({x}) - DAYOFWEEK({x}))) DIV 7",
                        "HOUR" => $"TIMESTAMPDIFF(HOUR, DATE_FORMAT({x}, '%Y-%m-%d %H:00:00'), DATE_FORMAT({y}, '%Y-%m-%d %H:00:00'))",
                        "MINUTE" => $"TIMESTAMPDIFF(MINUTE, DATE_FORMAT({x}, '%Y-%m-%d %H:%i:00'), DATE_FORMAT({y}, '%Y-%m-%d %H:%i:00'))",
                        "SECOND" => $"TIMESTAMPDIFF(SECOND, DATE_FORMAT({x}, '%Y-%m-%d %H:%i:%s'), DATE_FORMAT({y}, '%Y-%m-%d %H:%i:%s'))",
                        "MILLISECOND" => $"TIMESTAMPDIFF(MICROSECOND, {x}, {y}) DIV 1000",
                        "MICROSECOND" => $"TIMESTAMPDIFF(MICROSECOND, {x}, {y})",
                        _ => $"DATEDIFF({y}, {x})",
                    };
                    return $"{Fn(name == "DATEDIFF" ? "int" : "bigint")}({expr})";
                }
            case "DATEPART": return $"{Fn("int")}({DatePart(Unit(f.Parameters[0]), A(1))})";
            case "DATENAME":
                return Unit(f.Parameters[0]) switch { "MONTH" => $"MONTHNAME({A(1)})", "WEEKDAY" => $"DAYNAME({A(1)})", var u => $"CAST({DatePart(u, A(1))} AS CHAR)" };
            case "YEAR": case "MONTH": case "DAY": return $"{Fn("int")}({name}({A(0)}))";
            case "EOMONTH": return a.Count > 1 ? $"LAST_DAY(DATE_ADD({A(0)}, INTERVAL ({A(1)}) MONTH))" : $"LAST_DAY({A(0)})";
            case "DATEFROMPARTS": return $"STR_TO_DATE(CONCAT_WS('-', {A(0)}, {A(1)}, {A(2)}), '%Y-%m-%d')";
            case "ISDATE": return $"({A(0)} IS NOT NULL AND CAST({A(0)} AS DATETIME) IS NOT NULL)";
            // The pattern demands at least one digit and allows no currency symbols.
            // ISNUMERIC('$12') and ISNUMERIC('$') are 1 in SQL Server but 0 here.
            case "ISNUMERIC": return $"{Fn("int")}(CAST({A(0)} AS CHAR) REGEXP '^[[:space:]]*[-+]?[0-9]*[.]?[0-9]+([eE][-+]?[0-9]+)?[[:space:]]*$')";
            case "CHOOSE": return "ELT(" + string.Join(", ", a) + ")";
            case "SCOPE_IDENTITY": return "CAST(" + Param("g_identity", s.Identity) + " AS DECIMAL(38,0))";
            case "IDENT_CURRENT": return $"(SELECT CAST(AUTO_INCREMENT - 1 AS DECIMAL(38,0)) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = {Catalog.NamePart(A(0))})";
            case "DB_NAME": return a.Count == 0 ? Param("g_db", Db) : $"(SELECT name FROM ({Catalog.Databases}) d WHERE d.database_id = {A(0)})";
            case "DB_ID": return a.Count == 0 ? $"{Fn("int")}(CRC32(LOWER(DATABASE())) & 32767)" : $"(SELECT database_id FROM ({Catalog.Databases}) d WHERE d.name = {A(0)})";
            case "SCHEMA_ID": return "1";
            // SCHEMA_NAME ignores its argument and always gives 'dbo', whereas SQL Server returns
            // the name of the schema whose ID is passed.
            case "SCHEMA_NAME": return "'dbo'";
            // Any argument to USER_NAME is ignored, so every user ID gives 'dbo', unlike SQL
            // Server.
            case "USER_NAME": case "CURRENT_USER": return "'dbo'";
            case "SUSER_SNAME": case "SUSER_NAME": case "ORIGINAL_LOGIN": return Param("g_login", s.User);
            case "HOST_NAME": return Param("g_host", s.Host);
            case "APP_NAME": return Param("g_app", s.App);
            case "OBJECT_ID": return ObjectId(f, a);
            case "OBJECT_NAME": return $"(SELECT name FROM ({Catalog.Objects("DATABASE()")}) o WHERE o.object_id = {A(0)})";
            case "OBJECTPROPERTY":
                {
                    var prop = (f.Parameters[1] as StringLiteral)?.Value?.ToUpperInvariant() ?? "";
                    var types = prop switch { "ISUSERTABLE" or "ISTABLE" => "'U'", "ISVIEW" => "'V'", "ISPROCEDURE" => "'P'", "ISSCALARFUNCTION" => "'FN'", "ISTABLEFUNCTION" or "ISINLINEFUNCTION" => "'IF','TF'", "ISFOREIGNKEY" => "'F'", "ISPRIMARYKEY" => "'PK'", "ISCONSTRAINT" => "'F','PK','UQ','C','D'", _ => null };
                    if (types == null) return "NULL";
                    return $"(SELECT IF(o.type IN ({types}), 1, 0) FROM ({Catalog.Objects("DATABASE()")}) o WHERE o.object_id = {A(0)})";
                }
            case "COL_LENGTH":
                // Every character type is counted at two bytes per character, so a column declared
                // varchar(10) gives 20, where SQL Server gives 10. Other types get 8, 9 or 4, so
                // smallint, tinyint and date columns report 4 instead of SQL Server's 2, 1 and 3.
                return $"(SELECT {Fn("int")}(IF(DATA_TYPE IN ('longtext','longblob','mediumtext','text'), -1, IFNULL(CHARACTER_MAXIMUM_LENGTH * IF(DATA_TYPE LIKE '%char', 2, 1), IF(DATA_TYPE IN ('bigint','datetime','double'), 8, IF(DATA_TYPE = 'decimal', 9, 4))))) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = {Catalog.NamePart(A(0))} AND COLUMN_NAME = {A(1)})";
            case "FULLTEXTSERVICEPROPERTY": return "0";
            case "SERVERPROPERTY": return ServerProperty((f.Parameters[0] as StringLiteral)?.Value ?? "");
            // The database argument is ignored, so every name, including one that does not exist,
            // gets the same fixed answers. SQL Server returns NULL for an unknown database.
            case "DATABASEPROPERTYEX":
                return ((f.Parameters[1] as StringLiteral)?.Value ?? "").ToUpperInvariant() switch
                {
                    "COLLATION" => "'SQL_Latin1_General_CP1_CI_AS'", "STATUS" => "'ONLINE'", "RECOVERY" => "'SIMPLE'", "UPDATEABILITY" => "'READ_WRITE'", "USERACCESS" => "'MULTI_USER'", _ => "NULL",
                };
            case "ERROR_MESSAGE": return Param("g_errmsg", scope.Caught?.Message);
            case "ERROR_NUMBER": return Param("g_errnum", scope.Caught?.Number);
            case "ERROR_SEVERITY": return Param("g_errsev", (int?)scope.Caught?.Severity);
            case "ERROR_STATE": return Param("g_errstate", (int?)scope.Caught?.State);
            case "ERROR_LINE": return Param("g_errline", scope.Caught?.Line);
            case "ERROR_PROCEDURE": return Param("g_errproc", scope.Caught?.Proc);
            // CRC32 over the '|'-joined values gives checksums that do not match the values SQL
            // Server computes for the same input.
            case "CHECKSUM": case "BINARY_CHECKSUM": return $"{Fn("int")}(CRC32(CONCAT_WS('|', {string.Join(", ", a)})) - 2147483648)";
            case "ROW_NUMBER": case "RANK": case "DENSE_RANK": case "NTILE": case "LAG": case "LEAD": case "FIRST_VALUE": case "LAST_VALUE": case "PERCENT_RANK": case "CUME_DIST":
                return $"{name}({string.Join(", ", a)}){over}";
        }
        return $"{name}({distinct}{string.Join(", ", a)}){over}";
    }

    static string DatePart(string unit, string d) => unit switch
    {
        "WEEKDAY" => $"DAYOFWEEK({d})",
        "DAYOFYEAR" => $"DAYOFYEAR({d})",
        "WEEK" => $"(WEEK({d}, 0) + IF(DAYOFWEEK(MAKEDATE(YEAR({d}), 1)) = 1, 0, 1))",
        "ISO_WEEK" => $"WEEK({d}, 3)",
        "MILLISECOND" => $"(MICROSECOND({d}) DIV 1000)",
        _ => $"{unit}({d})",
    };

    static string Oid(string expr) => $"`__tsql`.`int`(CRC32(LOWER({expr})) & 2147483647)";
    public static string Fn(string name) => "`__tsql`.`" + name + "`";

    string ObjectId(FunctionCall f, List<string> a)
    {
        string db = "DATABASE()", name;
        if (f.Parameters[0] is StringLiteral sl)
        {
            var parts = sl.Value.Split('.').Select(p => p.Trim().Trim('[', ']')).ToList();
            name = Lit(parts[^1]);
            if (parts.Count >= 3 && parts[0] != "") db = Lit(parts[0]);
            if (parts[^1].StartsWith('#')) return s.TempTables.Contains(parts[^1]) ? $"{Oid(name)}" : "NULL";
        }
        else name = Catalog.NamePart(a[0]);
        var type = a.Count > 1 ? $" AND o.type IN (TRIM({a[1]}), IF(TRIM({a[1]}) = 'P', 'PC', ''))" : "";
        return $"(SELECT o.object_id FROM ({Catalog.Objects(db)}) o WHERE o.name = {name}{type} LIMIT 1)";
    }

    static string ServerProperty(string p) => p.ToUpperInvariant() switch
    {
        "ENGINEEDITION" => "3",
        "EDITION" => "'Developer Edition (64-bit)'",
        "PRODUCTVERSION" => Lit(Session.ProductVersion),
        "PRODUCTLEVEL" => "'RTM'",
        "PRODUCTMAJORVERSION" => Lit(Session.ProductVersion.Split('.')[0]),
        "COLLATION" => "'SQL_Latin1_General_CP1_CI_AS'",
        "SERVERNAME" or "MACHINENAME" => Lit(Environment.MachineName),
        "INSTANCENAME" => "NULL",
        "ISINTEGRATEDSECURITYONLY" or "ISCLUSTERED" or "ISFULLTEXTINSTALLED" or "ISHADRENABLED" => "0",
        "ISSINGLEUSER" => "0",
        _ => "NULL",
    };

    // ------------------------------------------------------------------ CAST / CONVERT
    static readonly Dictionary<int, string> Styles = new()
    {
        [1] = "%m/%d/%y", [101] = "%m/%d/%Y", [2] = "%y.%m.%d", [102] = "%Y.%m.%d", [3] = "%d/%m/%y", [103] = "%d/%m/%Y",
        [4] = "%d.%m.%y", [104] = "%d.%m.%Y", [5] = "%d-%m-%y", [105] = "%d-%m-%Y", [6] = "%d %b %y", [106] = "%d %b %Y",
        [7] = "%b %d, %y", [107] = "%b %d, %Y", [8] = "%H:%i:%s", [108] = "%H:%i:%s", [24] = "%H:%i:%s", [10] = "%m-%d-%y", [110] = "%m-%d-%Y",
        [11] = "%y/%m/%d", [111] = "%Y/%m/%d", [12] = "%y%m%d", [112] = "%Y%m%d", [13] = "%d %b %Y %H:%i:%s:#", [113] = "%d %b %Y %H:%i:%s:#",
        [14] = "%H:%i:%s:#", [114] = "%H:%i:%s:#", [20] = "%Y-%m-%d %H:%i:%s", [120] = "%Y-%m-%d %H:%i:%s", [21] = "%Y-%m-%d %H:%i:%s.#",
        [121] = "%Y-%m-%d %H:%i:%s.#", [25] = "%Y-%m-%d %H:%i:%s.#", [23] = "%Y-%m-%d", [126] = "%Y-%m-%dT%H:%i:%s.#", [127] = "%Y-%m-%dT%H:%i:%s.#",
    };

    static string FormatDate(string x, int style)
    {
        if (style is 0 or 100 || !Styles.TryGetValue(style, out var fmt))
            return $"CONCAT(DATE_FORMAT({x}, '%b '), LPAD(DAY({x}), 2, ' '), DATE_FORMAT({x}, ' %Y '), LPAD(DATE_FORMAT({x}, '%l:%i'), 5, ' '), DATE_FORMAT({x}, '%p'))";
        if (!fmt.Contains('#')) return $"DATE_FORMAT({x}, {Lit(fmt)})";
        var parts = fmt.Split('#');
        return $"CONCAT(DATE_FORMAT({x}, {Lit(parts[0])}), LPAD(MICROSECOND({x}) DIV 1000, 3, '0'){(parts[1] != "" ? ", DATE_FORMAT(" + x + ", " + Lit(parts[1]) + ")" : "")})";
    }

    string CastTo(SqlType t, ScalarExpression src, ScalarExpression styleExpr)
    {
        var x = Gen(src);
        var from = TypeOf(src);
        int? style = styleExpr is IntegerLiteral sl ? int.Parse(sl.Value) : null;
        switch (t.Name)
        {
            case "int": case "bigint": case "smallint": case "tinyint": case "bit":
                return $"{Fn(t.Name)}({x})";
            case "decimal": case "numeric": return $"CAST({x} AS DECIMAL({t.Precision},{t.Scale}))";
            case "money": return $"CAST({x} AS DECIMAL(19,4))";
            case "smallmoney": return $"CAST({x} AS DECIMAL(10,4))";
            case "float": return $"CAST({x} AS DOUBLE)";
            case "real": return $"CAST({x} AS FLOAT)";
            case "date": case "datetime": case "datetime2": case "smalldatetime": case "time": case "datetimeoffset":
                {
                    var target = t.Name switch { "date" => "DATE", "time" => "TIME(6)", "datetime" => "DATETIME(3)", "smalldatetime" => "DATETIME", _ => "DATETIME(6)" };
                    if (from?.IsString == true && style.HasValue && Styles.TryGetValue(style.Value, out var fmt) && !fmt.Contains('#'))
                        return $"CAST(STR_TO_DATE({x}, {Lit(fmt)}) AS {target})";
                    return $"CAST({x} AS {target})";
                }
            case "uniqueidentifier": return $"{Fn("guid")}({x})";
            case "varbinary": case "binary": case "image": case "timestamp": case "rowversion": return $"CAST({x} AS BINARY{(t.Length > 0 ? "(" + t.Length + ")" : "")})";
            default:
                {
                    string r;
                    if (from?.IsDate == true || (from == null && style.HasValue && style.Value >= 1 && Styles.ContainsKey(style.Value)))
                        r = FormatDate(x, style ?? (from?.Name is "date" ? 23 : from?.Name is "datetime2" ? 121 : from?.Name is "time" ? 108 : 0));
                    else if (from?.Name == "uniqueidentifier") r = $"UPPER({x})";
                    else if (from?.Name is "float" or "real") r = $"CAST({x} AS CHAR)";
                    else r = $"CAST({x} AS CHAR)";
                    return t.Length > 0 ? $"LEFT({r}, {t.Length})" : r;
                }
        }
    }

    // ------------------------------------------------------------------ types
    public static SqlType TypeOf(DataTypeReference r, bool inCast = false)
    {
        switch (r)
        {
            case SqlDataTypeReference s:
                {
                    var name = s.SqlDataTypeOption.ToString().ToLowerInvariant();
                    var p = s.Parameters.Select(x => x is MaxLiteral ? -1 : int.Parse(x.Value, Inv)).ToList();
                    switch (name)
                    {
                        case "decimal": case "numeric": return new SqlType("decimal", 0, (byte)(p.Count > 0 ? p[0] : 18), (byte)(p.Count > 1 ? p[1] : 0));
                        case "float": return new SqlType(p.Count > 0 && p[0] <= 24 ? "real" : "float");
                        case "datetime2": case "time": case "datetimeoffset": return new SqlType(name, 0, 0, (byte)(p.Count > 0 ? p[0] : 7));
                        case "char": case "varchar": case "nchar": case "nvarchar": case "binary": case "varbinary":
                            return new SqlType(name, p.Count > 0 ? p[0] : inCast ? 30 : 1);
                        case "sql_variant": return new SqlType("sql_variant");
                        default: return new SqlType(name);
                    }
                }
            case XmlDataTypeReference: return new SqlType("xml", -1);
            case UserDataTypeReference u:
                {
                    var name = u.Name.BaseIdentifier.Value.ToLowerInvariant();
                    if (name == "sysname") return new SqlType("nvarchar", 128);
                    var p = u.Parameters.Select(x => x is MaxLiteral ? -1 : int.Parse(x.Value, Inv)).ToList();
                    return new SqlType(name, p.Count > 0 ? p[0] : 0);
                }
        }
        return SqlType.NVarCharMax;
    }

    /// <summary>The MariaDB column type that holds a T-SQL type.</summary>
    public static string DdlType(SqlType t) => t.Name switch
    {
        "int" => "INT",
        "bigint" => "BIGINT",
        "smallint" => "SMALLINT",
        "tinyint" => "TINYINT UNSIGNED",
        "bit" => "TINYINT(1)",
        "decimal" or "numeric" => $"DECIMAL({t.Precision},{t.Scale})",
        "money" => "DECIMAL(19,4)",
        "smallmoney" => "DECIMAL(10,4)",
        "float" => "DOUBLE",
        "real" => "FLOAT",
        "char" or "nchar" => t.Length < 0 ? "LONGTEXT" : t.Length == 36 || t.Length > 255 ? $"VARCHAR({t.Length})" : $"CHAR({Math.Max(1, t.Length)})",
        "varchar" or "nvarchar" => t.Length < 0 ? "LONGTEXT" : $"VARCHAR({Math.Max(1, t.Length)})",
        "text" or "ntext" or "xml" or "sql_variant" => "LONGTEXT",
        "sysname" => "VARCHAR(128)",
        "binary" => t.Length < 0 ? "LONGBLOB" : $"BINARY({Math.Max(1, t.Length)})",
        "varbinary" => t.Length < 0 ? "LONGBLOB" : $"VARBINARY({Math.Max(1, t.Length)})",
        "image" => "LONGBLOB",
        "timestamp" or "rowversion" => "BINARY(8)",
        "datetime" => "DATETIME(3)",
        "datetime2" => $"DATETIME({Math.Min((int)t.Scale, 6)})",
        "smalldatetime" => "DATETIME",
        "date" => "DATE",
        "time" => $"TIME({Math.Min((int)t.Scale, 6)})",
        "datetimeoffset" => "DATETIME(6)",
        "uniqueidentifier" => "CHAR(36)",
        "hierarchyid" or "geography" or "geometry" => throw new SqlError(40000, 16, $"Type {t.Name} is not supported by the SQL Server stand-in."),
        _ => "LONGTEXT",
    };
}

/// <summary>Stands in for SQL Server's system catalog: sys.* views, sysdatabases, INFORMATION_SCHEMA, column types.</summary>
static class Catalog
{
    public const string Hidden = "'information_schema','mysql','performance_schema','sys','__tsql'";
    /// <summary>
    /// Only MariaDB schemas are listed, so SQL Server's system databases appear only if a schema of
    /// that name exists. compatibility_level is always 130, whatever the database.
    /// </summary>
    public static readonly string Databases =
        "SELECT IFNULL(d.name, s.SCHEMA_NAME) AS name, `__tsql`.`int`(CRC32(LOWER(s.SCHEMA_NAME)) & 32767) AS database_id, `__tsql`.`int`(CRC32(LOWER(s.SCHEMA_NAME)) & 32767) AS dbid, " +
        "`__tsql`.`tinyint`(0) AS state, 'ONLINE' AS state_desc, 'SQL_Latin1_General_CP1_CI_AS' AS collation_name, `__tsql`.`tinyint`(130) AS compatibility_level, " +
        "`__tsql`.`tinyint`(130) AS cmptlevel, d.mdf AS filename, d.created AS create_date, d.created AS crdate, `__tsql`.`bit`(0) AS is_read_only, 'dbo' AS owner_sid " +
        "FROM information_schema.SCHEMATA s LEFT JOIN `__tsql`.`databases` d ON d.name = s.SCHEMA_NAME WHERE s.SCHEMA_NAME NOT IN (" + Hidden + ")";

    static string Oid(string expr) => $"`__tsql`.`int`(CRC32(LOWER({expr})) & 2147483647)";

    public static string Objects(string db) =>
        $"SELECT {Oid("t.TABLE_NAME")} AS object_id, IFNULL(n.name, t.TABLE_NAME) AS name, 1 AS schema_id, 0 AS parent_object_id, IF(t.TABLE_TYPE = 'VIEW', 'V', 'U') AS type, " +
        $"IF(t.TABLE_TYPE = 'VIEW', 'VIEW', 'USER_TABLE') AS type_desc, t.CREATE_TIME AS create_date, IFNULL(t.UPDATE_TIME, t.CREATE_TIME) AS modify_date, `__tsql`.`bit`(0) AS is_ms_shipped " +
        $"FROM information_schema.TABLES t LEFT JOIN `__tsql`.`names` n ON n.db = t.TABLE_SCHEMA AND n.lname = t.TABLE_NAME WHERE t.TABLE_SCHEMA = {db} " +
        $"UNION ALL SELECT {Oid("r.name")}, r.name, 1, 0, r.type, IF(r.type = 'P', 'SQL_STORED_PROCEDURE', 'SQL_SCALAR_FUNCTION'), r.created, r.created, `__tsql`.`bit`(0) FROM `__tsql`.`routines` r WHERE r.db = {db} " +
        $"UNION ALL SELECT {Oid("c.CONSTRAINT_NAME")}, c.CONSTRAINT_NAME, 1, {Oid("c.TABLE_NAME")}, CASE c.CONSTRAINT_TYPE WHEN 'FOREIGN KEY' THEN 'F' WHEN 'UNIQUE' THEN 'UQ' ELSE 'C' END, " +
        $"CASE c.CONSTRAINT_TYPE WHEN 'FOREIGN KEY' THEN 'FOREIGN_KEY_CONSTRAINT' WHEN 'UNIQUE' THEN 'UNIQUE_CONSTRAINT' ELSE 'CHECK_CONSTRAINT' END, NULL, NULL, `__tsql`.`bit`(0) " +
        $"FROM information_schema.TABLE_CONSTRAINTS c WHERE c.CONSTRAINT_SCHEMA = {db} AND c.CONSTRAINT_TYPE <> 'PRIMARY KEY' " +
        $"UNION ALL SELECT {Oid("k.name")}, k.name, 1, {Oid("k.tbl")}, IF(k.kind = 'PK', 'PK', 'D'), IF(k.kind = 'PK', 'PRIMARY_KEY_CONSTRAINT', 'DEFAULT_CONSTRAINT'), NULL, NULL, `__tsql`.`bit`(0) " +
        $"FROM `__tsql`.`constraints` k WHERE k.db = {db}";

    /// <summary>
    /// varchar, text and longtext columns all report nvarchar, and char columns other than char(36)
    /// report nchar. A column declared varchar therefore reads back as nvarchar, unlike SQL Server.
    /// </summary>
    static string TypeName(string c) =>
        $"CASE WHEN {c}.COLUMN_TYPE = 'tinyint(1)' THEN 'bit' WHEN {c}.DATA_TYPE = 'tinyint' THEN 'tinyint' WHEN {c}.DATA_TYPE IN ('varchar','longtext','text','mediumtext') THEN 'nvarchar' " +
        $"WHEN {c}.DATA_TYPE = 'char' AND {c}.CHARACTER_MAXIMUM_LENGTH = 36 THEN 'uniqueidentifier' WHEN {c}.DATA_TYPE = 'char' THEN 'nchar' WHEN {c}.DATA_TYPE = 'double' THEN 'float' " +
        $"WHEN {c}.DATA_TYPE = 'float' THEN 'real' WHEN {c}.DATA_TYPE IN ('longblob','blob','mediumblob') THEN 'varbinary' WHEN {c}.DATA_TYPE = 'datetime' AND {c}.DATETIME_PRECISION > 3 THEN 'datetime2' " +
        $"ELSE {c}.DATA_TYPE END";

    static string Columns(string db) =>
        $"SELECT c.TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, IFNULL(n.name, c.TABLE_NAME) AS TABLE_NAME, c.COLUMN_NAME, `__tsql`.`int`(c.ORDINAL_POSITION) AS ORDINAL_POSITION, IF(c.COLUMN_DEFAULT = 'NULL', NULL, c.COLUMN_DEFAULT) AS COLUMN_DEFAULT, " +
        $"c.IS_NULLABLE, {TypeName("c")} AS DATA_TYPE, `__tsql`.`int`(IF(c.DATA_TYPE IN ('longtext','longblob'), -1, c.CHARACTER_MAXIMUM_LENGTH)) AS CHARACTER_MAXIMUM_LENGTH, " +
        $"`__tsql`.`int`(c.CHARACTER_OCTET_LENGTH) AS CHARACTER_OCTET_LENGTH, `__tsql`.`tinyint`(c.NUMERIC_PRECISION) AS NUMERIC_PRECISION, `__tsql`.`int`(c.NUMERIC_SCALE) AS NUMERIC_SCALE, " +
        $"`__tsql`.`smallint`(c.DATETIME_PRECISION) AS DATETIME_PRECISION, c.TABLE_NAME AS _t, c.EXTRA AS _extra " +
        $"FROM information_schema.COLUMNS c LEFT JOIN `__tsql`.`names` n ON n.db = c.TABLE_SCHEMA AND n.lname = c.TABLE_NAME WHERE c.TABLE_SCHEMA = {db}";

    /// <summary>The MariaDB query for a catalog view, or null when the name is an ordinary table.</summary>
    public static string ViewSql(SchemaObjectName n, string db)
    {
        var schema = n.SchemaIdentifier?.Value?.ToLowerInvariant();
        var b = n.BaseIdentifier.Value.ToLowerInvariant();
        var key = schema is "sys" or "information_schema" ? schema + "." + b : b;
        string ObjectsOf(string types) => $"SELECT * FROM ({Objects(db)}) o WHERE o.type IN ({types})";
        // Every object is in schema 1, and sys.schemas has only dbo. sys.columns has no
        // system_type_id or user_type_id but a MariaDB type_name instead, and its max_length is 8
        // for non-character columns, where SQL Server gives 4 for an int.
        return key switch
        {
            "sys.databases" or "sysdatabases" => Databases,
            "sys.objects" or "sys.all_objects" => Objects(db),
            "sysobjects" => $"SELECT o.object_id AS id, o.name, o.type AS xtype, o.type, 1 AS uid, o.parent_object_id AS parent_obj, o.create_date AS crdate FROM ({Objects(db)}) o",
            "sys.tables" => ObjectsOf("'U'"),
            "sys.views" => ObjectsOf("'V'"),
            "sys.procedures" => ObjectsOf("'P'"),
            "sys.foreign_keys" => ObjectsOf("'F'"),
            "sys.key_constraints" => ObjectsOf("'PK','UQ'"),
            "sys.default_constraints" => ObjectsOf("'D'"),
            "sys.check_constraints" => ObjectsOf("'C'"),
            "sys.schemas" => "SELECT 'dbo' AS name, 1 AS schema_id, 1 AS principal_id",
            "sys.columns" or "syscolumns" =>
                $"SELECT {Oid("c._t")} AS object_id, {Oid("c._t")} AS id, c.COLUMN_NAME AS name, c.ORDINAL_POSITION AS column_id, c.ORDINAL_POSITION AS colid, `__tsql`.`bit`(c.IS_NULLABLE = 'YES') AS is_nullable, " +
                $"`__tsql`.`bit`(c._extra LIKE '%auto_increment%') AS is_identity, `__tsql`.`smallint`(IFNULL(c.CHARACTER_OCTET_LENGTH, 8)) AS max_length, c.NUMERIC_PRECISION AS `precision`, c.NUMERIC_SCALE AS `scale`, c.DATA_TYPE AS type_name " +
                $"FROM ({Columns(db)}) c",
            "sys.indexes" or "sysindexes" =>
                $"SELECT {Oid("s.TABLE_NAME")} AS object_id, {Oid("s.TABLE_NAME")} AS id, IF(s.INDEX_NAME = 'PRIMARY', IFNULL((SELECT k.name FROM `__tsql`.`constraints` k WHERE k.db = s.TABLE_SCHEMA AND k.tbl = s.TABLE_NAME AND k.kind = 'PK' LIMIT 1), 'PRIMARY'), s.INDEX_NAME) AS name, " +
                $"`__tsql`.`bit`(s.INDEX_NAME = 'PRIMARY') AS is_primary_key, `__tsql`.`bit`(MIN(s.NON_UNIQUE) = 0) AS is_unique FROM information_schema.STATISTICS s WHERE s.TABLE_SCHEMA = {db} GROUP BY s.TABLE_SCHEMA, s.TABLE_NAME, s.INDEX_NAME",
            "sys.server_principals" or "sys.sql_logins" or "syslogins" or "sys.syslogins" =>
                "SELECT l.name, l.name AS loginname, `__tsql`.`int`(CRC32(l.name) & 2147483647) AS principal_id, 'S' AS type, 'SQL_LOGIN' AS type_desc, `__tsql`.`bit`(0) AS is_disabled, l.created AS create_date FROM `__tsql`.`logins` l",
            "sys.database_principals" or "sysusers" or "sys.sysusers" => "SELECT 'dbo' AS name, 1 AS principal_id, 'S' AS type, 1 AS uid",
            "information_schema.tables" =>
                $"SELECT t.TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, IFNULL(n.name, t.TABLE_NAME) AS TABLE_NAME, t.TABLE_TYPE FROM information_schema.TABLES t LEFT JOIN `__tsql`.`names` n ON n.db = t.TABLE_SCHEMA AND n.lname = t.TABLE_NAME WHERE t.TABLE_SCHEMA = {db}",
            "information_schema.columns" => Columns(db),
            "information_schema.views" => $"SELECT TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, TABLE_NAME, VIEW_DEFINITION FROM information_schema.VIEWS WHERE TABLE_SCHEMA = {db}",
            "information_schema.routines" =>
                $"SELECT r.db AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, r.name AS ROUTINE_NAME, IF(r.type = 'P', 'PROCEDURE', 'FUNCTION') AS ROUTINE_TYPE, r.definition AS ROUTINE_DEFINITION, r.created AS CREATED, r.created AS LAST_ALTERED FROM `__tsql`.`routines` r WHERE r.db = {db}",
            "information_schema.table_constraints" =>
                $"SELECT c.CONSTRAINT_SCHEMA AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, c.CONSTRAINT_NAME, c.TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, c.TABLE_NAME, c.CONSTRAINT_TYPE FROM information_schema.TABLE_CONSTRAINTS c WHERE c.TABLE_SCHEMA = {db}",
            "information_schema.key_column_usage" =>
                $"SELECT k.CONSTRAINT_SCHEMA AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, k.CONSTRAINT_NAME, k.TABLE_SCHEMA AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, k.TABLE_NAME, k.COLUMN_NAME, k.ORDINAL_POSITION FROM information_schema.KEY_COLUMN_USAGE k WHERE k.TABLE_SCHEMA = {db}",
            _ => null,
        };
    }

    /// <summary>SQL that takes the last part of an object name held in a string expression ('[dbo].[X]' → 'X').</summary>
    public static string NamePart(string expr) => $"SUBSTRING_INDEX(REPLACE(REPLACE({expr}, '[', ''), ']', ''), '.', -1)";

    // column types of user tables, per database, for type inference; dropped on DDL
    static readonly Dictionary<string, Dictionary<string, SqlType>> cache = new(StringComparer.OrdinalIgnoreCase);
    public static void Invalidate(string db) { lock (cache) cache.Remove(db ?? ""); }

    public static SqlType ColumnType(Session s, string db, string table, string column)
    {
        Dictionary<string, SqlType> cols;
        lock (cache) cache.TryGetValue(db, out cols);
        if (cols == null)
        {
            cols = new(StringComparer.OrdinalIgnoreCase);
            foreach (var r in s.Rows("SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, COLUMN_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE, DATETIME_PRECISION FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = @db",
                ("@db", db)))
                cols[r[0] + "." + r[1]] = FromMaria(Convert.ToString(r[2]), Convert.ToString(r[3]), r[4], r[5], r[6], r[7]);
            lock (cache) cache[db] = cols;
        }
        return cols.GetValueOrDefault(table + "." + column);
    }

    public static SqlType FromMaria(string dataType, string columnType, object charLen, object prec, object scale, object dtPrec)
    {
        int I(object o) => Values.IsNull(o) ? 0 : (int)Math.Min(int.MaxValue, Convert.ToInt64(o));
        switch (dataType.ToLowerInvariant())
        {
            case "tinyint": return columnType.StartsWith("tinyint(1)") && !columnType.Contains("unsigned") ? SqlType.Bit : columnType.Contains("unsigned") ? new SqlType("tinyint") : SqlType.Bit;
            case "smallint": return new SqlType("smallint");
            case "mediumint": case "int": return columnType.Contains("unsigned") ? SqlType.BigInt : SqlType.Int;
            case "bigint": return SqlType.BigInt;
            case "decimal": return new SqlType("decimal", 0, (byte)Math.Min(38, I(prec)), (byte)I(scale));
            case "double": return SqlType.Float;
            case "float": return new SqlType("real");
            case "date": return new SqlType("date");
            // Any DATETIME with a fractional precision of 3 or less reads back as datetime, and
            // any finer one as datetime2(7). A column declared datetime2(3) therefore looks like
            // datetime, and datetime2(5) looks like datetime2(7).
            case "datetime": case "timestamp": return I(dtPrec) > 3 ? new SqlType("datetime2", 0, 0, 7) : SqlType.DateTime;
            case "time": return new SqlType("time", 0, 0, 7);
            case "char": return I(charLen) == 36 ? SqlType.Guid : new SqlType("nchar", I(charLen));
            case "varchar": return new SqlType("nvarchar", I(charLen) > 4000 ? -1 : I(charLen));
            case "binary": case "varbinary": return new SqlType("varbinary", I(charLen) > 8000 ? -1 : I(charLen));
            case "tinyblob": case "blob": case "mediumblob": case "longblob": return new SqlType("varbinary", -1);
            default: return SqlType.NVarCharMax;
        }
    }
}
