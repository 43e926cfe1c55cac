using System;
using System.Collections.Generic;

namespace TeltaZo
{
    /// <summary>
    /// Expression evaluation and creation class. It allows to set fields and functions
    /// to be evaluated in the expression.
    /// </summary>
    public class ExpressionEvaluation
    {
        #region Delegates/Events

        /// <summary>
        /// Delegate that is called when a field value must be known to  test the expression
        /// </summary>
        public delegate void FieldEvent(object sender, FieldArgs e);
        /// <summary>
        /// Delegate that is called when a funcion result is requested
        /// </summary>
        public delegate void FunctionEvent(object sender, FunctionArgs e);
        /// <summary>
        /// Delegate that is called when checking for functions params (in reverse polish notation)
        /// </summary>
        public delegate void FunctionParamsEvent(object sender, FunctionParamsArgs e);
        /// <summary>
        /// Event data to specify the field value of the expression
        /// </summary>
        public class FieldArgs : System.EventArgs
        {
            /// <summary>
            /// Field name requested
            /// </summary>
            public string FieldName;
            /// <summary>
            /// Field value (of the field name)
            /// </summary>
            public double Value;
        }
        /// <summary>
        /// Event data to specify the number of parameters of a function
        /// </summary>
        public class FunctionParamsArgs : System.EventArgs
        {
            /// <summary>
            /// Function name requested
            /// </summary>
            public string FunctionName;
            /// <summary>
            /// Number of parameters needed to evaluate the function
            /// </summary>
            public int nParamters;
        }
        /// <summary>
        /// Event data to specify the function result with the function called
        /// </summary>
        public class FunctionArgs : System.EventArgs
        {
            /// <summary>
            /// Function name requested
            /// </summary>
            public string FunctionName;
            /// <summary>
            /// Parameters os the function
            /// </summary>
            public List<double> vParam = new List<double>();
            /// <summary>
            /// Result of the function
            /// </summary>
            public double result;
        }
        /// <summary>
        /// Delegate se chamado qndo o valor de um campo for requerido
        /// </summary>
        public event FieldEvent OnField;
        /// <summary>
        /// Delegate se chamado qndo o valor de uma função é requerido
        /// </summary>
        public event FunctionEvent OnFunction;
        /// <summary>
        /// Delegate se chamado para checar os parametros da função (em Reverse Polish Notation)
        /// </summary>
        public event FunctionParamsEvent OnFunctionParams;
        #endregion
        #region Expression Symbols and syntax stuff
        // Types of Syntax Symbol
        abstract internal class Symbol
        {
            /// <summary>
            /// Operator precedence used while building postfix form; higher binds tighter, and
            /// operands and parentheses use 0.
            /// </summary>
            public int nOrder;
        };

        #endregion

        #region Construction stuff
        private string _Expression;
        private bool _NeedsNormalization = false;
        Dictionary<string, double> fieldsValue = new Dictionary<string, double>();
        List<Symbol> vExpression = new List<Symbol>();
        /// <summary>
        /// When true, field names are lower-cased both when set and when read from the expression,
        /// making lookups case-insensitive.
        /// </summary>
        bool fieldsToLower = true;
        /// <summary>
        /// Default constructor.
        /// </summary>
        public ExpressionEvaluation()
        {
        }
        /// <summary>
        /// Creates the evaluator for the given expression.
        /// </summary>
        public ExpressionEvaluation(string Expression, bool FieldsToLower = true)
        {
            // Expression is assigned before fieldsToLower, but compilation is deferred to ToString
            // or Evaluate, so the flag still applies.
            this.Expression = Expression;
            this.fieldsToLower = FieldsToLower;
        }

     
        /// <summary>
        /// Setter and getter for the expression. The setter marks the expression to be compiled again
        /// when it is evaluated
        /// </summary>
        public string Expression
        {
            get
            {
                return _Expression;
            }
            set
            {
                _Expression = value;
                vExpression.Clear();
                // Clearing the compiled symbols and setting the flag forces recompilation on the
                // next ToString or Evaluate.
                _NeedsNormalization = true;
            }
        }
        /// <summary>
        /// Get expression representation
        /// </summary>
        public override string ToString()
        {
            // compile
            ExpressionNormalization();
            //
            if (vExpression.Count == 0)
                return "\"\"";
            string execRet = string.Empty;
            foreach (var symbol in vExpression)
            {
                // Separators are skipped in the text form; the rest is joined with ";", so "2+3"
                // prints as "2;3;+".
                if (symbol is SeparatorSymbol)
                    continue;
                else
                {
                    if (execRet.Length > 0)
                        execRet = execRet + ";";
                    execRet = execRet + symbol.ToString();
                }
            }
            return execRet;
        }



        /// <summary>
        /// Set the value of the field
        /// </summary>
        /// <param name="FieldName">nome do campo</param>
        /// <param name="Value">valor do campo</param>
        public void SetField(string FieldName, double Value)
        {
            // The key must match the form FieldSymbol stores, which is lower-cased under the same
            // flag.
            fieldsValue[fieldsToLower ? FieldName.ToLower() : FieldName] = Value;
        }
        #endregion

        #region Compilation and helper methods
        /// <summary>
        /// Returns the parameter count for a function name; 0 means unknown and is rejected as
        /// invalid by ReadSymbol.
        /// </summary>
        private int HowIsClassifyFunctionParameters(string f)
        {
            switch (f)
            {
                case "min":
                case "max":
                    return 2;
                case "abs":
                case "seno":
                case "cosseno":
                case "tangente":
                case "exp":
                case "ln":
                case "senh":
                case "cosh":
                case "tanh":
                case "raiz":
                case "arcseno":
                case "arccosseno":
                case "arctangente":
                case "log":
                    return 1;
            }
            // Functions not built in may be declared by a handler; a handler that leaves
            // nParamters at 0 leaves the function rejected.
            if (OnFunctionParams != null)
            {
                FunctionParamsArgs args = new FunctionParamsArgs();
                args.FunctionName = f;
                args.nParamters = 0;
                OnFunctionParams(this, args);
                return args.nParamters;
            }
            return 0; // invalid parameter number
        }
        private double GetFieldValue(string FieldName)
        {
            // Values set with SetField take precedence over the OnField handler.
            if (fieldsValue.ContainsKey(FieldName)) return fieldsValue[FieldName];
            else
            {
                double value = Defs.Null;
                if (OnField != null)
                {
                    FieldArgs args = new ExpressionEvaluation.FieldArgs();
                    args.FieldName = FieldName;
                    args.Value = Defs.Null;
                    OnField(this, args);
                    value = args.Value;
                }
                // Defs.Null serves as the not-found marker: a handler that leaves it unchanged
                // causes an exception.
                if (value == Defs.Null)
                    throw new Exception("Campo não encontrado [" + FieldName + "]");
                return value;
            }
        }
        /// <summary>
        /// Operands arrive in source order, so vParam[0] is the left operand; for example "8/2"
        /// gives 8 / 2 = 4.
        /// </summary>
        private double EvaluateFunction(string f, List<double> vParam)
        {
            switch (f)
            {
                case "+": return vParam[0] + vParam[1];
                case "-": return vParam[0] - vParam[1];
                case "~": return -vParam[0];
                case "*": return vParam[0] * vParam[1];
                case "/": return vParam[0] / vParam[1];
                case "^": return Math.Pow(vParam[0], vParam[1]);
                // Comparisons and logic return 1 or 0, and anything above 1e-08 counts as true, so
                // "!" of 0.5 gives 0.
                case "=": return Math.Abs(vParam[0] - vParam[1]) < 1e-08 ? 1 : 0;
                case "<": return (vParam[0] < vParam[1] ? 1 : 0);
                case ">": return (vParam[0] > vParam[1] ? 1 : 0);
                case "&": return (vParam[0] > 1e-08 && vParam[1] > 1e-08 ? 1 : 0);
                case "|": return (vParam[0] > 1e-08 || vParam[1] > 1e-08 ? 1 : 0);
                case "!": return (vParam[0] > 1e-08 ? 0 : 1);
                case "min": return Math.Min(vParam[0], vParam[1]);
                case "max": return Math.Max(vParam[0], vParam[1]);
                case "abs": return Math.Abs(vParam[0]);
                case "raiz": return Math.Sqrt(vParam[0]);
                case "seno": return Math.Sin(vParam[0]);
                case "cosseno": return Math.Cos(vParam[0]);
                case "tangente": return Math.Tan(vParam[0]);
                case "arcseno": return Math.Asin(vParam[0]);
                case "arccosseno": return Math.Acos(vParam[0]);
                case "arctangente": return Math.Atan(vParam[0]);
                case "senh": return Math.Sinh(vParam[0]);
                case "cosh": return Math.Cosh(vParam[0]);
                case "tanh": return Math.Tanh(vParam[0]);
                case "exp": return Math.Exp(vParam[0]);
                case "ln": return Math.Log(vParam[0]);
                case "log": return Math.Log10(vParam[0]);
            }
            // Names not handled above go to OnFunction; without a handler the result is 0.
            if (OnFunction != null)
            {
                FunctionArgs args = new FunctionArgs();
                args.FunctionName = f;
                args.vParam = vParam;
                OnFunction(this, args);
                return args.result;
            }
            return 0;
        }
        #endregion
        #region Normalization and Compilation

        #region Types of Reverses Polish Notation Symbols

        /// <summary>
        /// An action that must be applied usually at a function or any other operation whose behavior is pre defined
        /// </summary>
        internal class ActionSymbol : Symbol
        {
            public string actionName;
            public int nParamters;
            public ActionSymbol(string actionName, int nOrder, int nParamters)
            {
                this.nOrder = nOrder;
                this.actionName = actionName;
                this.nParamters = nParamters;
            }
            public override string ToString()
            {
                return actionName;
            }
        };
        internal class OperatorSymbol : ActionSymbol // binary operator
        {
            public OperatorSymbol(string actionName, int nOrder, int nParamters) : base(actionName, nOrder, nParamters) { }

        }
        /// <summary>
        /// A number stored in the expression stream
        /// </summary>
        internal class NumberSymbol : Symbol
        {
            public double value;
            public NumberSymbol(double value)
            {
                this.value = value;
                nOrder = 0;
            }
            public override string ToString()
            {
                return value.ToString(CultureUti.ciUSA);
            }
        }
        /// <summary>
        /// Represent a field value to be get
        /// </summary>
        internal class FieldSymbol : Symbol
        {
            public string field;
            public FieldSymbol(string field)
            {
                this.field = field;
                nOrder = 0;
            }
            public override string ToString()
            {
                return "[" + field + "]";
            }
        }
        /// <summary>
        /// Represents an open parenthesis
        /// </summary>
        internal class OpenParenthesisSymbol : Symbol
        {
            internal OpenParenthesisSymbol()
            {
                nOrder = 0;
            }

        }
        /// <summary>
        /// Represents a close parenthesis
        /// </summary>
        internal class CloseParenthesisSymbol : Symbol
        {
            internal CloseParenthesisSymbol()
            {
                nOrder = 0;
            }

        }
        #endregion
        /// <summary>
        /// Separator of function parameters
        /// </summary>
        internal class SeparatorSymbol : ActionSymbol
        {
            /// <summary>
            /// The name "--" marks separators so Evaluate can skip them.
            /// </summary>
            internal SeparatorSymbol() : base("--", 0, 0) { }
        }

        /// <summary>
        /// Read a symbol from the expression string and determine it's order/propperty
        /// </summary>
        /// <param name="n">position inside expression</param>
        /// <param name="bIsUnary">determine if the expression evaluation symbol is unary</param>
        private Symbol ReadSymbol(ref int n, bool bIsUnary)
        {
            string text = null;
            char c = _Expression[n];

            switch (c)
            {
                // skip to next char
                case ' ':
                    n++;
                    // Trailing spaces yield a separator, which is harmless, instead of reading
                    // past the end.
                    if (n >= _Expression.Length) return new SeparatorSymbol();
                    return ReadSymbol(ref n, bIsUnary);
                // parameter separator
                case ',': n++; return new SeparatorSymbol();
                case '+':
                    n++; return new OperatorSymbol(c.ToString(), 10, 2); // binary operation
                case '-':
                    n++;
                    // Unary minus becomes "~" at precedence 12, above "*" and "/", so "-2*3"
                    // groups as (-2)*3.
                    if (bIsUnary) return new ActionSymbol("~", 12, 1); // force unary operation
                    return new OperatorSymbol(c.ToString(), 10, 2); // binary operation
                case '*':
                case '/': n++; return new OperatorSymbol(c.ToString(), 11, 2); // binary operation
                case '(': n++; return new OpenParenthesisSymbol(); // open parenthesis
                case ')': n++; return new CloseParenthesisSymbol(); // close parenthesis
                case '<':
                case '=':
                case '>':
                    n++; return new OperatorSymbol(c.ToString(), 9, 2); // binary operation
                // "!" at precedence 200 outranks everything, so it is popped before any operator
                // that follows it.
                case '!': n++; return new ActionSymbol(c.ToString(), 200, 1);  // unary NOT function
                case '&':
                case '|': n++; return new OperatorSymbol(c.ToString(), 8, 2);
                case '^': n++; return new OperatorSymbol(c.ToString(), 13, 2);
                case '[':
                    // field name between square brackets
                    n++;
                    text = string.Empty;
                    while (n < _Expression.Length && _Expression[n] != ']')
                        text = text + _Expression[n++];
                    // Steps over the closing "]"; an unclosed bracket reads to the end, and n then
                    // moves one past the length.
                    n++;
                    return new FieldSymbol(fieldsToLower ? text.ToLower() : text);
            }
            if (char.IsLetter(c))
            {
                // read actionName
                text = string.Empty;
                // Dots are allowed inside names, so "a.b" is read as a single field or function
                // name.
                while ((n < _Expression.Length) && (_Expression[n] == '.' || char.IsLetterOrDigit(_Expression[n])))
                    text = text + _Expression[n++];
                //
                if ((n < _Expression.Length) && (_Expression[n] == '('))
                {
                    int nParamters = HowIsClassifyFunctionParameters(text);
                    if (nParamters == 0)
                        throw new Exception("Operação de expressão não válida (" + _Expression + "), iniciando pela operação [" + text + "].");
                    // The count is checked on the name as written, but the stored name is
                    // lower-cased.
                    return new ActionSymbol(text.ToLower(), 90, nParamters);
                }
                else return new FieldSymbol(fieldsToLower? text.ToLower() : text);
            }
            //
            string sDecimalSymbol = "0123456789.";
            text = string.Empty;
            while (n < _Expression.Length && sDecimalSymbol.IndexOf(_Expression[n]) >= 0)
                text = text + _Expression[n++];

            // Parsed with the US culture, so "." is always the decimal mark; a character that
            // starts no token leaves text empty and the parse throws.
            return new NumberSymbol(double.Parse(text, CultureUti.ciUSA));
        }
        /// <summary>
        /// This routine places the symbol in the output queue or in the operator stack according to its order
        /// </summary>
        /// <param name="rw">the symbol read</param>
        /// <param name="s">stack of pending operators</param>
        /// <param name="bIsUnary">is the next symbol unary</param>
        /// <param name="nLastPos">get stream position of the previous symbol</param>
        private void ProcessSymbol(Symbol rw, Stack<Symbol> s, ref bool bIsUnary, ref int nLastPos)
        {
            if (rw is SeparatorSymbol)
            {
                // After a separator the next "-" is unary, as in "max(1,-2)".
                while (s.Count > 0 && !(s.Peek() is OpenParenthesisSymbol))
                    vExpression.Add(s.Pop());
                bIsUnary = true; return;
            }
            if (rw is NumberSymbol || rw is FieldSymbol)
            {
                // numbers are simply strung
                bIsUnary = false;
                vExpression.Add(rw);
                return;
            }
            if (rw.GetType() == typeof(OpenParenthesisSymbol))
            {
                // push open parenthesis
                bIsUnary = true;
                s.Push(rw);
                return;
            }
            if (rw.GetType() == typeof(CloseParenthesisSymbol))
            {
                // pop the operators until the matching open parenthesis
                bIsUnary = false;
                bool bFoundMatching = false;
                while (s.Count > 0)
                {
                    Symbol stackedsymbol = s.Pop();
                    if (stackedsymbol.GetType() == typeof(OpenParenthesisSymbol))
                    {
                        bFoundMatching = true;
                        break;
                    }
                    vExpression.Add(stackedsymbol);
                }
                if (!bFoundMatching)
                    throw new Exception("Operação de expressão não válida (" + _Expression + "), tentou fechar a chave " + (nLastPos + 1) + " que não tem uma abertura.");
                return;
            }
            // operation
            if (s.Count == 0 || s.Peek().nOrder < rw.nOrder) // if stack is empty or have lower priority
            {
                bIsUnary = true;
                s.Push(rw);
            }
            else
            {
                bIsUnary = true;
                while (s.Count > 0 && s.Peek().nOrder >= rw.nOrder)
                    vExpression.Add(s.Pop());
                s.Push(rw);
            }
        }

        /// <summary>
        /// Normalize the infix expression to reverse polish mathematical notation grouping and ordering the symbols
        /// using a pre defined priority.
        /// </summary>
        private void ExpressionNormalization()
        {
            // Runs only once per expression; later calls reuse vExpression until Expression is set
            // again.
            if (string.IsNullOrEmpty(_Expression) || !_NeedsNormalization)
                return;
            // clean the polish expression
            vExpression.Clear();
            if (string.IsNullOrEmpty(_Expression))
                return;

            this._NeedsNormalization = false;
            bool bIsUnary = true;
            Stack<Symbol> s = new Stack<Symbol>(); // operadores da rpn

            int iLastPos = 0, nLastPos = 0; // read expression counter
            Symbol st = null; // last symbol

            while (iLastPos < _Expression.Length)
            {
                Symbol rw = ReadSymbol(ref iLastPos, bIsUnary);
                // Implicit multiplication: an operand or "(" right after an operand gets "*"
                // inserted, so "10[x]" is read as 10*[x].
                if (!(rw is ActionSymbol || rw is CloseParenthesisSymbol))
                {
                    if (st is NumberSymbol || st is FieldSymbol)
                    {// digitado algo como 10[campo], insert * simbol
                        bIsUnary = false;
                        OperatorSymbol asterisk = new OperatorSymbol("*", 11, 2);
                        ProcessSymbol(asterisk, s, ref bIsUnary, ref nLastPos);
                    }
                }
                // adjunct operation with stack processing
                ProcessSymbol(rw, s, ref bIsUnary, ref nLastPos);
                //
                nLastPos = iLastPos;
                st = rw;
            }
            // Any "(" still on the stack at the end has no matching ")" and is an error.
            while (s.Count > 0)
            {
                Symbol stackedsymbol = s.Pop();
                if (stackedsymbol is OpenParenthesisSymbol)
                    throw new Exception("Operação de expressão não válida (" + _Expression + "), abertura de parenteses sem fechamento.");
                vExpression.Add(stackedsymbol);
            }
        }
        #endregion
        #region Evaluation

        /// <summary>
        /// Evaluate the expression and return the value
        /// </summary>
        public double Evaluate()
        {
            ExpressionNormalization();
            if (vExpression.Count == 0)
                return 0.0;

            // Caches each field value for this run, so OnField is raised once per distinct field.
            Dictionary<string, double> store = new Dictionary<string, double>();
            Stack<double> vResults = new Stack<double>();
            foreach (Symbol symbol in vExpression)
            {
                if (symbol is NumberSymbol)
                    vResults.Push(((NumberSymbol)symbol).value);
                else if (symbol is FieldSymbol)
                {
                    string fldName = ((FieldSymbol)symbol).field;
                    double fldvalue = 0;
                    if (store.ContainsKey(fldName))
                        fldvalue = store[fldName];
                    else
                    {
                        fldvalue = GetFieldValue(fldName); // call the field name to get the value
                        store[fldName] = fldvalue;
                    }
                    vResults.Push(fldvalue);
                }
                else if (symbol is ActionSymbol actionprov)
                {
                    if (actionprov.actionName != "--")
                    {
                        // Resize fills the list to the parameter count so the indexed assignments
                        // below work.
                        List<double> vector = new List<double>(actionprov.nParamters);
                        DaltaraUti.Resize(vector, actionprov.nParamters);
                        // Pops in reverse so the first operand lands at index 0; an operator
                        // lacking operands makes Pop throw.
                        for (int iparam = 0; iparam < actionprov.nParamters; iparam++)
                            vector[actionprov.nParamters - iparam - 1] = vResults.Pop();

                        double result;
                        try
                        {
                            result = EvaluateFunction(actionprov.actionName, vector);
                            // A NaN result, as from "raiz" of a negative number, and any exception
                            // from a function both return Defs.Null in place of a number.
                            if (MathUti.IsNaN(result))
                                return Defs.Null;
                        }
                        catch { return Defs.Null; }
                        vResults.Push(result);
                    }
                }
            }
            // The last remaining value is the result; for example "2+3*4" compiles to "2;3;4;*;+"
            // and returns 14.
            return vResults.Pop();
        }
        #endregion
    }
}
