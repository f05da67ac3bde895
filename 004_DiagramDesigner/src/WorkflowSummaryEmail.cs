using System.Windows;

namespace DiagramDesigner
{
	/// <summary>
	/// A step that e-mails a summary of the workflow's documents.
	/// </summary>
	public class WorkflowSummaryEmail : ProcessStep
	{
		static WorkflowSummaryEmail() { DefaultStyleKeyProperty.OverrideMetadata(typeof(WorkflowSummaryEmail), new FrameworkPropertyMetadata(typeof(WorkflowSummaryEmail))); }
		public WorkflowSummaryEmail() { }
	}
}
