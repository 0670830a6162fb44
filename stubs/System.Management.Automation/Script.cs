// Part of the System.Management.Automation stand-in: a small interpreter for the PowerShell that the SCVMM connector
// sends (statements, variables, pipelines, if/while/foreach, script blocks, hash tables and the usual operators).
// Commands are looked up in a table that the caller (the SCVMM model) supplies; any other name is refused.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace ScvmmStandIn
{
    /// <summary>A failure inside a script: its text and the error id of the record that PowerShell would give.</summary>
    public class ScriptError : Exception
    {
        public ScriptError(string message, string errorId) : base(message) { ErrorId = errorId; }
        public string ErrorId { get; }
    }

    public sealed class ScriptBlock
    {
        internal ScriptBlock(List<Node> body) { Body = body; }
        internal readonly List<Node> Body;
    }

    /// <summary>Named and positional arguments of one command call.</summary>
    public sealed class CommandArgs
    {
        public readonly Dictionary<string, object> Named = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public readonly List<object> Positional = new List<object>();
        public bool Has(string name) => Named.ContainsKey(name);
        public object Get(string name) => Named.TryGetValue(name, out var v) ? v : null;
        public string Text(string name, int position = -1)
        {
            object v = Get(name) ?? (position >= 0 && position < Positional.Count ? Positional[position] : null);
            return v == null ? null : Interpreter.Unwrap(v).ToString();
        }
    }

    public delegate IEnumerable<object> Command(Interpreter shell, CommandArgs args, List<object> input);

    internal abstract class Node { }
    internal sealed class Literal : Node { public object Value; }
    internal sealed class VarRef : Node { public string Name; }
    internal sealed class Expandable : Node { public string Text; }
    internal sealed class Member : Node { public Node Target; public string Name; public List<Node> Args; }
    internal sealed class Unary : Node { public string Op; public Node Operand; }
    internal sealed class Binary : Node { public string Op; public Node Left, Right; }
    internal sealed class ArrayExpr : Node { public List<Node> Items; }
    internal sealed class SubPipeline : Node { public List<Node> Body; public bool AsArray; }
    internal sealed class BlockLiteral : Node { public List<Node> Body; }
    internal sealed class HashLiteral : Node { public List<KeyValuePair<string, Node>> Pairs; }
    internal sealed class CommandCall : Node { public string Name; public List<KeyValuePair<string, Node>> Args; }
    internal sealed class Pipeline : Node { public List<Node> Elements; }
    internal sealed class Assign : Node { public string Name; public Node Value; }
    internal sealed class IfStmt : Node { public List<KeyValuePair<Node, List<Node>>> Branches; public List<Node> Else; }
    internal sealed class WhileStmt : Node { public Node Condition; public List<Node> Body; }
    internal sealed class ForeachStmt : Node { public string Name; public Node Source; public List<Node> Body; }
    internal sealed class ReturnStmt : Node { public Node Value; }

    internal sealed class ReturnSignal : Exception { }

    internal sealed class Token
    {
        public char Kind; // w word, v variable, a @splat, s string, e expandable string, n number, p -name, o operator, ; end of statement, $ end
        public string Text;
        public override string ToString() => Text;
    }

    public sealed class Interpreter
    {
        private static readonly HashSet<string> s_switches = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "RunAsynchronously", "RunAsync", "Force", "Shutdown", "StartVM", "Dismiss", "PassThru", "All", "Unique" };
        private static readonly string[] s_operators =
            { "eq", "ne", "gt", "ge", "lt", "le", "like", "notlike", "match", "contains", "notcontains", "in", "notin", "and", "or", "not" };

        private readonly Func<string, Command> m_commands;
        private readonly Dictionary<string, object> m_variables = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public Interpreter(Func<string, Command> commands) { m_commands = commands; }

        public object this[string variable]
        {
            get => m_variables.TryGetValue(variable, out var v) ? v : null;
            set => m_variables[variable] = value;
        }

        /// <summary>Runs a script and returns everything that it writes to the pipeline.</summary>
        public List<object> Run(string script)
        {
            var output = new List<object>();
            var parser = new Parser(Tokenize(script));
            List<Node> body = parser.Statements(null);
            try { Execute(body, output); }
            catch (ReturnSignal) { }
            return output;
        }

        public List<object> Invoke(ScriptBlock block, object dollarUnder)
        {
            object saved = this["_"];
            this["_"] = dollarUnder;
            var output = new List<object>();
            try { Execute(block.Body, output); }
            catch (ReturnSignal) { }
            finally { this["_"] = saved; }
            return output;
        }

        // ---------------------------------------------------------------- execution

        private void Execute(List<Node> statements, List<object> output)
        {
            foreach (Node statement in statements)
            {
                switch (statement)
                {
                    case Assign a:
                        m_variables[a.Name] = a.Value is SubPipeline array && array.AsArray ? Evaluate(a.Value) : Collapse(Evaluate(a.Value));
                        break;
                    case IfStmt i:
                        List<Node> branch = i.Else;
                        foreach (var b in i.Branches)
                            if (IsTrue(Collapse(Evaluate(b.Key)))) { branch = b.Value; break; }
                        if (branch != null) Execute(branch, output);
                        break;
                    case WhileStmt w:
                        while (IsTrue(Collapse(Evaluate(w.Condition)))) Execute(w.Body, output);
                        break;
                    case ForeachStmt f:
                        foreach (object item in Enumerate(Evaluate(f.Source)))
                        {
                            m_variables[f.Name] = item;
                            Execute(f.Body, output);
                        }
                        break;
                    case ReturnStmt r:
                        if (r.Value != null) output.AddRange(Enumerate(Evaluate(r.Value)));
                        throw new ReturnSignal();
                    default:
                        output.AddRange(Enumerate(Evaluate(statement)));
                        break;
                }
            }
        }

        private object Evaluate(Node node)
        {
            switch (node)
            {
                case Literal l: return l.Value;
                case VarRef v:
                    if (v.Name.Equals("true", StringComparison.OrdinalIgnoreCase)) return true;
                    if (v.Name.Equals("false", StringComparison.OrdinalIgnoreCase)) return false;
                    if (v.Name.Equals("null", StringComparison.OrdinalIgnoreCase)) return null;
                    return this[v.Name];
                case Expandable e: return Expand(e.Text);
                case Member m: return MemberOf(Evaluate(m.Target), m.Name, m.Args?.Select(a => Unwrap(Collapse(Evaluate(a)))).ToArray());
                case Unary u:
                    if (u.Op == ",") return new List<object> { Evaluate(u.Operand) };
                    object operand = Collapse(Evaluate(u.Operand));
                    return u.Op == "-" ? (object)(-ToDouble(operand)) : !IsTrue(operand);
                case Binary b: return Binary(b);
                case ArrayExpr a: return a.Items.SelectMany(i => Enumerate(Evaluate(i))).ToList();
                case SubPipeline s:
                    var result = new List<object>();
                    Execute(s.Body, result);
                    return s.AsArray ? (object)result : Collapse(result);
                case BlockLiteral bl: return new ScriptBlock(bl.Body);
                case HashLiteral h:
                    var table = new Hashtable(StringComparer.OrdinalIgnoreCase);
                    foreach (var pair in h.Pairs) table[pair.Key] = Collapse(Evaluate(pair.Value));
                    return table;
                case Pipeline p: return RunPipeline(p);
                case CommandCall c: return RunPipeline(new Pipeline { Elements = new List<Node> { c } });
            }
            throw new ScriptError("Unsupported script element.", "ParseException");
        }

        private List<object> RunPipeline(Pipeline pipeline)
        {
            List<object> current = null;
            foreach (Node element in pipeline.Elements)
            {
                if (element is CommandCall call)
                {
                    Command command = m_commands(call.Name);
                    if (command == null)
                        throw new ScriptError("The term '" + call.Name + "' is not recognized as the name of a cmdlet, function, script file, or operable program.", "CommandNotFoundException");
                    var args = new CommandArgs();
                    foreach (var a in call.Args)
                    {
                        object value = a.Value == null ? (object)true : Collapse(Evaluate(a.Value));
                        if (a.Key == "@") foreach (DictionaryEntry splat in (Hashtable)value) args.Named[(string)splat.Key] = splat.Value;
                        else if (a.Key == null) args.Positional.Add(value);
                        else args.Named[a.Key] = value;
                    }
                    current = command(this, args, current ?? new List<object>()).ToList();
                }
                else
                {
                    current = Enumerate(Evaluate(element)).ToList();
                }
            }
            return current;
        }

        private object Binary(Binary b)
        {
            object left = Collapse(Evaluate(b.Left));
            if (b.Op == "and") return IsTrue(left) && IsTrue(Collapse(Evaluate(b.Right)));
            if (b.Op == "or") return IsTrue(left) || IsTrue(Collapse(Evaluate(b.Right)));
            object right = Collapse(Evaluate(b.Right));
            switch (b.Op)
            {
                case "+":
                    if (Unwrap(left) is string) return Text(left) + Text(right);
                    if (Unwrap(left) is DateTime d) return d + (TimeSpan)Unwrap(right);
                    return ToDouble(left) + ToDouble(right);
                case "-": return ToDouble(left) - ToDouble(right);
                case "*": return ToDouble(left) * ToDouble(right);
                case "/": return ToDouble(left) / ToDouble(right);
                case "eq": return Compare(left, right) == 0;
                case "ne": return Compare(left, right) != 0;
                case "gt": return Compare(left, right) > 0;
                case "ge": return Compare(left, right) >= 0;
                case "lt": return Compare(left, right) < 0;
                case "le": return Compare(left, right) <= 0;
                case "like": return Like(Text(left), Text(right));
                case "notlike": return !Like(Text(left), Text(right));
                case "match": return System.Text.RegularExpressions.Regex.IsMatch(Text(left), Text(right), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                case "contains": return Enumerate(left).Any(i => Compare(i, right) == 0);
                case "notcontains": return !Enumerate(left).Any(i => Compare(i, right) == 0);
                case "in": return Enumerate(right).Any(i => Compare(left, i) == 0);
                case "notin": return !Enumerate(right).Any(i => Compare(left, i) == 0);
            }
            throw new ScriptError("The operator '-" + b.Op + "' is not supported.", "ParseException");
        }

        // ---------------------------------------------------------------- values

        public static object Unwrap(object value)
        {
            var ps = value as System.Management.Automation.PSObject;
            return ps != null && ps.BaseObject != null ? ps.BaseObject : value;
        }

        /// <summary>One value stays itself, none is $null, several are an array, as in an assignment.</summary>
        public static object Collapse(object value)
        {
            if (value is List<object> list) return list.Count == 0 ? null : list.Count == 1 ? list[0] : list;
            return value;
        }

        public static IEnumerable<object> Enumerate(object value)
        {
            if (value == null) yield break;
            object raw = Unwrap(value);
            if (raw is IEnumerable items && !(raw is string) && !(raw is Hashtable))
            {
                foreach (object item in items) yield return item;
            }
            else yield return value;
        }

        public static bool IsTrue(object value)
        {
            value = Unwrap(value);
            switch (value)
            {
                case null: return false;
                case bool b: return b;
                case string s: return s.Length > 0;
                case IList l: return l.Count > 0;
                case int _: case long _: case double _: case decimal _: return ToDouble(value) != 0;
            }
            return true;
        }

        private static double ToDouble(object value) => Convert.ToDouble(Unwrap(value), CultureInfo.InvariantCulture);

        private static string Text(object value) => value == null ? string.Empty : Unwrap(value).ToString();

        private static int Compare(object left, object right)
        {
            left = Unwrap(left);
            right = Unwrap(right);
            if (left == null || right == null) return left == null && right == null ? 0 : left == null ? -1 : 1;
            if (left is DateTime dl) return dl.CompareTo(right is DateTime dr ? dr : DateTime.Parse(right.ToString()));
            if (left is bool bl) return bl.CompareTo(IsTrue(right));
            if (!(left is string) && !(left is Guid) && !(left is Enum) && double.TryParse(right.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, out double dr2))
                return Convert.ToDouble(left, CultureInfo.InvariantCulture).CompareTo(dr2);
            return string.Compare(left.ToString(), right.ToString(), StringComparison.OrdinalIgnoreCase);
        }

        private static bool Like(string text, string pattern)
        {
            string regex = "^" + System.Text.RegularExpressions.Regex.Escape(pattern).Replace("\\*", ".*").Replace("\\?", ".") + "$";
            return System.Text.RegularExpressions.Regex.IsMatch(text, regex, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        }

        public static object MemberOf(object target, string name, object[] args)
        {
            if (target == null) return null;
            if (args == null)
            {
                if (target is System.Management.Automation.PSObject ps)
                {
                    var property = ps.Properties[name];
                    if (property != null || ps.BaseObject == null) return property?.Value;
                    target = ps.BaseObject;
                }
                if (target is Hashtable h) return h[name];
                if (target is IList list && !(target is string))
                    return list.Cast<object>().Select(i => MemberOf(i, name, null)).ToList();
                var info = target.GetType().GetProperty(name, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
                return info?.GetValue(target);
            }
            target = Unwrap(target);
            var method = target.GetType().GetMethods().FirstOrDefault(m => m.Name.Equals(name, StringComparison.OrdinalIgnoreCase) && m.GetParameters().Length == args.Length);
            if (method == null) throw new ScriptError("Method invocation failed because [" + target.GetType().FullName + "] does not contain a method named '" + name + "'.", "MethodNotFound");
            var parameters = method.GetParameters();
            return method.Invoke(target, args.Select((a, i) => Convert.ChangeType(a, parameters[i].ParameterType, CultureInfo.InvariantCulture)).ToArray());
        }

        private string Expand(string text)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < text.Length; i++)
            {
                if (text[i] == '$' && i + 1 < text.Length && (char.IsLetter(text[i + 1]) || text[i + 1] == '_'))
                {
                    int start = ++i;
                    while (i < text.Length && (char.IsLetterOrDigit(text[i]) || text[i] == '_')) i++;
                    sb.Append(Text(this[text.Substring(start, i - start)]));
                    i--;
                }
                else sb.Append(text[i]);
            }
            return sb.ToString();
        }

        // ---------------------------------------------------------------- tokens

        private static List<Token> Tokenize(string s)
        {
            var tokens = new List<Token>();
            int i = 0;
            Action<char, string> add = (k, t) => tokens.Add(new Token { Kind = k, Text = t });
            while (i < s.Length)
            {
                char c = s[i];
                if (c == '#') { while (i < s.Length && s[i] != '\n') i++; continue; }
                if (c == '`' && i + 1 < s.Length && (s[i + 1] == '\n' || s[i + 1] == '\r')) { i += 2; continue; }
                if (c == '\n' || c == ';') { add(';', ";"); i++; continue; }
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '\'')
                {
                    var sb = new StringBuilder();
                    for (i++; ; i++)
                    {
                        if (i >= s.Length) throw new ScriptError("The string is missing the terminator: '.", "TerminatorExpectedAtEndOfString");
                        if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i++; } else break; }
                        else sb.Append(s[i]);
                    }
                    i++;
                    add('s', sb.ToString());
                    continue;
                }
                if (c == '"')
                {
                    var sb = new StringBuilder();
                    for (i++; ; i++)
                    {
                        if (i >= s.Length) throw new ScriptError("The string is missing the terminator: \".", "TerminatorExpectedAtEndOfString");
                        if (s[i] == '`' && i + 1 < s.Length) { sb.Append(s[++i]); continue; }
                        if (s[i] == '"') { if (i + 1 < s.Length && s[i + 1] == '"') { sb.Append('"'); i++; } else break; }
                        else sb.Append(s[i]);
                    }
                    i++;
                    add('e', sb.ToString());
                    continue;
                }
                if (c == '$')
                {
                    int start = ++i;
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == ':')) i++;
                    add('v', s.Substring(start, i - start));
                    continue;
                }
                if (char.IsDigit(c))
                {
                    int start = i;
                    while (i < s.Length && (char.IsDigit(s[i]) || (s[i] == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))) i++;
                    add('n', s.Substring(start, i - start));
                    continue;
                }
                if (c == '-' && i + 1 < s.Length && char.IsLetter(s[i + 1]))
                {
                    int start = ++i;
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
                    add('p', s.Substring(start, i - start));
                    if (i < s.Length && s[i] == ':') i++;
                    continue;
                }
                if (char.IsLetter(c) || c == '_')
                {
                    int start = i;
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || "-_\\:/".IndexOf(s[i]) >= 0)) i++;
                    add('w', s.Substring(start, i - start));
                    continue;
                }
                if ((c == '@') && i + 1 < s.Length && (s[i + 1] == '(' || s[i + 1] == '{')) { add('o', s.Substring(i, 2)); i += 2; continue; }
                if (c == '@' && i + 1 < s.Length && char.IsLetter(s[i + 1]))
                {
                    int start = ++i;
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
                    add('a', s.Substring(start, i - start));
                    continue;
                }
                if ("|(){}=,.+*/!-".IndexOf(c) >= 0)
                {
                    if (c == '+' && i + 1 < s.Length && s[i + 1] == '=') { add('o', "+="); i += 2; continue; }
                    add('o', c.ToString());
                    i++;
                    continue;
                }
                throw new ScriptError("Unexpected token '" + c + "' in expression or statement.", "UnexpectedToken");
            }
            add('$', "");
            return tokens;
        }

        // ---------------------------------------------------------------- parser

        private sealed class Parser
        {
            private readonly List<Token> m_tokens;
            private int m_pos;

            public Parser(List<Token> tokens) { m_tokens = tokens; }

            private Token Peek(int ahead = 0) => m_tokens[Math.Min(m_pos + ahead, m_tokens.Count - 1)];
            private Token Next() => m_tokens[m_pos++];
            private bool IsOp(string text, int ahead = 0) => Peek(ahead).Kind == 'o' && Peek(ahead).Text == text;
            private bool IsWord(string text) => Peek().Kind == 'w' && Peek().Text.Equals(text, StringComparison.OrdinalIgnoreCase);
            private void SkipEnds() { while (Peek().Kind == ';') m_pos++; }

            private void Expect(string text)
            {
                if (!IsOp(text)) throw new ScriptError("Missing '" + text + "' near '" + Peek().Text + "'.", "ParseException");
                m_pos++;
            }

            /// <summary>Statements up to the closing bracket (not taken), or to the end of the script when there is none.</summary>
            public List<Node> Statements(string closer)
            {
                var list = new List<Node>();
                while (true)
                {
                    SkipEnds();
                    if (closer != null && IsOp(closer)) break;
                    if (Peek().Kind == '$')
                    {
                        if (closer != null) throw new ScriptError("Missing closing '" + closer + "'.", "MissingEndCurlyBrace");
                        break;
                    }
                    if (IsOp("}") || IsOp(")")) throw new ScriptError("Unexpected token '" + Peek().Text + "'.", "UnexpectedToken");
                    list.Add(Statement());
                }
                return list;
            }

            private List<Node> Block()
            {
                SkipEnds();
                Expect("{");
                List<Node> body = Statements("}");
                Expect("}");
                return body;
            }

            private Node Condition()
            {
                Expect("(");
                SkipEnds();
                Node condition = PipelineNode();
                SkipEnds();
                Expect(")");
                return condition;
            }

            private Node Statement()
            {
                if (IsWord("if"))
                {
                    m_pos++;
                    var node = new IfStmt { Branches = new List<KeyValuePair<Node, List<Node>>>() };
                    node.Branches.Add(new KeyValuePair<Node, List<Node>>(Condition(), Block()));
                    while (true)
                    {
                        int save = m_pos;
                        SkipEnds();
                        if (IsWord("elseif")) { m_pos++; node.Branches.Add(new KeyValuePair<Node, List<Node>>(Condition(), Block())); }
                        else if (IsWord("else")) { m_pos++; node.Else = Block(); break; }
                        else { m_pos = save; break; }
                    }
                    return node;
                }
                if (IsWord("while")) { m_pos++; return new WhileStmt { Condition = Condition(), Body = Block() }; }
                if (IsWord("foreach") && IsOp("(", 1))
                {
                    m_pos += 2;
                    string name = Next().Text;
                    if (!IsWord("in")) throw new ScriptError("Missing 'in' in foreach.", "ParseException");
                    m_pos++;
                    Node source = PipelineNode();
                    Expect(")");
                    return new ForeachStmt { Name = name, Source = source, Body = Block() };
                }
                if (IsWord("return"))
                {
                    m_pos++;
                    return new ReturnStmt { Value = Peek().Kind == ';' || Peek().Kind == '$' || IsOp("}") ? null : PipelineNode() };
                }
                if (Peek().Kind == 'v' && (IsOp("=", 1) || IsOp("+=", 1)))
                {
                    string name = Next().Text;
                    bool add = Next().Text == "+=";
                    Node value = PipelineNode();
                    if (add) value = new Binary { Op = "+", Left = new VarRef { Name = name }, Right = value };
                    return new Assign { Name = name, Value = value };
                }
                return PipelineNode();
            }

            private Node PipelineNode()
            {
                var elements = new List<Node> { Element() };
                while (IsOp("|"))
                {
                    m_pos++;
                    SkipEnds();
                    elements.Add(Element());
                }
                return elements.Count == 1 && !(elements[0] is CommandCall) ? elements[0] : new Pipeline { Elements = elements };
            }

            private Node Element()
            {
                if (Peek().Kind == 'w') return CommandNode();
                return Expression();
            }

            private bool AtCommandEnd() => Peek().Kind == ';' || Peek().Kind == '$' || IsOp("|") || IsOp(")") || IsOp("}");

            private Node CommandNode()
            {
                var call = new CommandCall { Name = Next().Text, Args = new List<KeyValuePair<string, Node>>() };
                while (!AtCommandEnd())
                {
                    if (Peek().Kind == 'a') call.Args.Add(new KeyValuePair<string, Node>("@", new VarRef { Name = Next().Text }));
                    else if (Peek().Kind == 'p')
                    {
                        string name = Next().Text;
                        Node value = AtCommandEnd() || Peek().Kind == 'p' || s_switches.Contains(name) ? null : ArgumentValue();
                        call.Args.Add(new KeyValuePair<string, Node>(name, value));
                    }
                    else call.Args.Add(new KeyValuePair<string, Node>(null, ArgumentValue()));
                }
                return call;
            }

            private Node ArgumentValue()
            {
                var items = new List<Node> { ArgumentItem() };
                while (IsOp(",")) { m_pos++; items.Add(ArgumentItem()); }
                return items.Count == 1 ? items[0] : new ArrayExpr { Items = items };
            }

            private Node ArgumentItem()
            {
                if (Peek().Kind == 'w') return new Literal { Value = Next().Text };
                if (Peek().Kind == 'n') return new Literal { Value = Number(Next().Text) };
                return Postfix();
            }

            private Node Expression() => Or();

            private Node Or()
            {
                Node left = Compare();
                while (Peek().Kind == 'p' && (Peek().Text.Equals("and", StringComparison.OrdinalIgnoreCase) || Peek().Text.Equals("or", StringComparison.OrdinalIgnoreCase)))
                {
                    string op = Next().Text.ToLowerInvariant();
                    SkipEnds();
                    left = new Binary { Op = op, Left = left, Right = Compare() };
                }
                return left;
            }

            private Node Compare()
            {
                Node left = Additive();
                while (Peek().Kind == 'p' && s_operators.Contains(Peek().Text.ToLowerInvariant()) && Peek().Text.ToLowerInvariant() != "and" && Peek().Text.ToLowerInvariant() != "or")
                    left = new Binary { Op = Next().Text.ToLowerInvariant(), Left = left, Right = Additive() };
                return left;
            }

            private Node Additive()
            {
                Node left = Multiplicative();
                while (IsOp("+") || IsOp("-")) left = new Binary { Op = Next().Text, Left = left, Right = Multiplicative() };
                return left;
            }

            private Node Multiplicative()
            {
                Node left = UnaryNode();
                while (IsOp("*") || IsOp("/")) left = new Binary { Op = Next().Text, Left = left, Right = UnaryNode() };
                return left;
            }

            private Node UnaryNode()
            {
                if (IsOp("!") || (Peek().Kind == 'p' && Peek().Text.Equals("not", StringComparison.OrdinalIgnoreCase))) { m_pos++; return new Unary { Op = "!", Operand = UnaryNode() }; }
                if (IsOp("-") || IsOp(",")) return new Unary { Op = Next().Text, Operand = UnaryNode() };
                return Postfix();
            }

            private Node Postfix()
            {
                Node node = Primary();
                while (IsOp("."))
                {
                    m_pos++;
                    var member = new Member { Target = node, Name = Next().Text };
                    if (IsOp("("))
                    {
                        m_pos++;
                        member.Args = new List<Node>();
                        while (!IsOp(")")) { member.Args.Add(Expression()); if (IsOp(",")) m_pos++; }
                        m_pos++;
                    }
                    node = member;
                }
                return node;
            }

            private Node Primary()
            {
                Token t = Next();
                switch (t.Kind)
                {
                    case 'n': return new Literal { Value = Number(t.Text) };
                    case 's': return new Literal { Value = t.Text };
                    case 'e': return new Expandable { Text = t.Text };
                    case 'v': return new VarRef { Name = t.Text };
                    case 'w': return new Literal { Value = t.Text };
                    case 'o':
                        if (t.Text == "(" || t.Text == "@(")
                        {
                            SkipEnds();
                            List<Node> body = t.Text == "(" ? new List<Node> { PipelineNode() } : Statements(")");
                            SkipEnds();
                            Expect(")");
                            return new SubPipeline { Body = body, AsArray = t.Text == "@(" };
                        }
                        if (t.Text == "{")
                        {
                            List<Node> body = Statements("}");
                            Expect("}");
                            return new BlockLiteral { Body = body };
                        }
                        if (t.Text == "@{")
                        {
                            var hash = new HashLiteral { Pairs = new List<KeyValuePair<string, Node>>() };
                            SkipEnds();
                            while (!IsOp("}"))
                            {
                                string key = Next().Text;
                                Expect("=");
                                hash.Pairs.Add(new KeyValuePair<string, Node>(key, PipelineNode()));
                                SkipEnds();
                            }
                            m_pos++;
                            return hash;
                        }
                        break;
                }
                throw new ScriptError("Unexpected token '" + t.Text + "' in expression or statement.", "UnexpectedToken");
            }

            private static object Number(string text)
                => text.Contains(".") ? (object)double.Parse(text, CultureInfo.InvariantCulture) : int.Parse(text, CultureInfo.InvariantCulture);
        }
    }
}
