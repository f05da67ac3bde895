// Stand-in for the Windows Script Control (COM class "MSScriptControl.ScriptControl", the VBScript engine
// that CreateObject asks for). No script engine exists on these machines: code is kept, running it fails
// as a missing engine does.
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace MSScriptControl
{
    [ComVisible(true)]
    [ProgId("MSScriptControl.ScriptControl")]
    public class ScriptControl
    {
        private readonly StringBuilder _code = new StringBuilder();

        public string Language { get; set; }
        public int Timeout { get; set; }
        public bool AllowUI { get; set; }

        public void AddCode(string code) { _code.AppendLine(code); }

        public object Eval(string expression)
        {
            throw new NotSupportedException("No " + (Language ?? "script") + " engine is installed on this machine.");
        }
    }
}
