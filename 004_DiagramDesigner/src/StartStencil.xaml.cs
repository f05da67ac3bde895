/*
 * Defines the start step of a diagram. It holds process-wide text settings such as the process
 * name, function text, calendar, schedule, default email and debug documents, plus server group,
 * priority and an automation flag. All of these are plain auto-properties.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for StartStencil.xaml
	/// </summary>
	public partial class StartStencil : ProcessStep, IAutomatable
	{
        #region Properties
        /// <summary>
        /// All string settings here start as null, not empty, because none is initialised or backed
        /// by a dependency property.
        /// </summary>
        public string ProcessName { get; set; }
        public string GlobalFuncs { get; set; }
        public string PSGlobalFuncs { get; set; }
        public string iCalendar { get; set; }
		public string Schedule { get; set; }
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public string DefaultEmail { get; set; }
		public string DebugDocs { get; set; }
		#endregion

		static StartStencil() { DefaultStyleKeyProperty.OverrideMetadata(typeof(StartStencil), new FrameworkPropertyMetadata(typeof(StartStencil))); }
		public StartStencil() { }
	}
}
