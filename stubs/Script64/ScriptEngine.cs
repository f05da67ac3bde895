// Stand-in for Script64.ScriptEngine (64-bit host of the Windows script engines, a VBScript engine).
// No script engine exists on these machines: code is kept, evaluating it fails as a missing engine does.
using System;
using System.Text;

namespace Script64
{
    public class ScriptEngine
    {
        private readonly StringBuilder _code = new StringBuilder();

        public ScriptEngine(string language) { Language = language; }

        private string Language { get; }

        /// <summary>Adds global code (functions) to the script engine.</summary>
        public void Parse(string code) { _code.AppendLine(code); }

        /// <summary>Evaluates an expression: needs the script engine, which this machine lacks.</summary>
        public object Eval(string expression)
        {
            throw new NotSupportedException("No " + Language + " script engine is installed on this machine.");
        }
    }
}
