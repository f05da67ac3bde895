/*
 * Declares the WPF control types for each kind of process step on the diagram, all derived from
 * ProcessStep. Every class has a static constructor that overrides DefaultStyleKeyProperty
 * metadata with its own type. WPF then looks up a theme style keyed by that exact type, so each
 * step kind can have its own look. Some classes add plain auto-properties for ids, priority and
 * email settings. Others add dependency properties for flags that templates and bindings can read.
 * The classes share no state with each other.
 */
using System.Xml.Serialization;
using System.Windows;
using DiagramDesigner.Elements;

namespace DiagramDesigner
{
	/// <summary>
	/// Represents a process step that has information pertaining to the current pool stage user / groups that can send to another process task.
	/// </summary>
	public class AssignableStep : ProcessStep
	{
		/// <summary>
		/// Plain auto-properties, not dependency properties, so assigning them raises no change
		/// notification for bindings.
		/// </summary>
		public bool LockDocument { get; set; }
		public bool UnlockDocument { get; set; }

		/// <summary>
		/// Runs once, before the type is first used; without this override the control keeps the
		/// default style key inherited from its base class.
		/// </summary>
		static AssignableStep() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(AssignableStep), new FrameworkPropertyMetadata(typeof(AssignableStep)));
		}
	}

	/// <summary>
	/// Represents a task that generates a report that has been assigned data objects, parameters
	/// </summary>
	public class AutoReport : ProcessStep, ICanEmail, ICanEmailErrors, IAutomatable
	{
		/// <summary>
		/// Both flags default to false. WPF bindings and XAML set them through the property system
		/// directly, not through the CLR wrappers below, so any logic put in those wrappers would
		/// be skipped.
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty =
			DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(AutoReport), new UIPropertyMetadata(false));
		public static readonly DependencyProperty EmailActiveProperty =
			DependencyProperty.Register("EmailActive", typeof(bool), typeof(AutoReport), new UIPropertyMetadata(false));

		/// <summary>
		/// ServerGroupID, Priority and IsAutomatable also appear on ActiveDirectorySync; both
		/// classes implement IAutomatable.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }

		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }

		public bool SendErrorEmail
		{
			// The cast to bool holds because the property was registered with typeof(bool) and a
			// bool default.
			get { return (bool)GetValue(SendErrorEmailProperty); }
			set { SetValue(SendErrorEmailProperty, value); }
		}
		public bool EmailActive
		{
			get { return (bool)GetValue(EmailActiveProperty); }
			set { SetValue(EmailActiveProperty, value); }
		}

		static AutoReport() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(AutoReport), new FrameworkPropertyMetadata(typeof(AutoReport)));
		}
	}

	public class ChildRoute : ProcessStep
	{
		/// <summary>
		/// Defaults to true, unlike the other registered flags in this file, which default to
		/// false.
		/// </summary>
		public static readonly DependencyProperty RouteWaitProperty =
			DependencyProperty.Register("RouteWait", typeof(bool), typeof(ChildRoute), new UIPropertyMetadata(true));

		/// <summary>
		/// Plain auto-property holding the id of the route this step refers to.
		/// </summary>
		public int ChildRouteID { get; set; }
		public bool RouteWait
		{
			get { return (bool)GetValue(RouteWaitProperty); }
			set { SetValue(RouteWaitProperty, value); }
		}

		static ChildRoute() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(ChildRoute), new FrameworkPropertyMetadata(typeof(ChildRoute)));
		}
	}

	public class ClipboardAction : ProcessStep
	{
		static ClipboardAction() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(ClipboardAction), new FrameworkPropertyMetadata(typeof(ClipboardAction)));
		}
	}

	public class ActiveDirectorySync : ProcessStep, IAutomatable
	{
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }

		static ActiveDirectorySync() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(ActiveDirectorySync), new FrameworkPropertyMetadata(typeof(ActiveDirectorySync)));
		}
	}

	public class ConvertDoc : ProcessStep
	{
		static ConvertDoc() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(ConvertDoc), new FrameworkPropertyMetadata(typeof(ConvertDoc)));
		}
	}

	public class ESign : ProcessStep
	{
		static ESign() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(ESign), new FrameworkPropertyMetadata(typeof(ESign)));
		}
	}

	public class FileExport : ProcessStep
	{
		static FileExport() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(FileExport), new FrameworkPropertyMetadata(typeof(FileExport)));
		}
	}

	public class Anonymous : ProcessStep
	{
		static Anonymous() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(Anonymous), new FrameworkPropertyMetadata(typeof(Anonymous)));
		}
	}

	public class PauseStep : ProcessStep
	{
		/// <summary>
		/// Stored as long, unlike the int ids on AutoReport and ChildRoute.
		/// </summary>
		public long UserID { get; set; }

		static PauseStep() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(PauseStep), new FrameworkPropertyMetadata(typeof(PauseStep)));
		}
	}

	public class JumpRouteStep : ProcessStep
	{
		/// <summary>
		/// RouteStepID is a long and IDCode a string; both are plain auto-properties.
		/// </summary>
		public long RouteStepID { get; set; }
		public string IDCode { get; set; }

		static JumpRouteStep() // (Static) constructor
		{
			DefaultStyleKeyProperty.OverrideMetadata(typeof(JumpRouteStep), new FrameworkPropertyMetadata(typeof(JumpRouteStep)));
		}
	}
}
