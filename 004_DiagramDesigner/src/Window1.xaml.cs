using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using System.Windows.Markup;
using System.Threading;

namespace DiagramDesigner
{
    /// <summary>
    /// Interaction logic for Window1.xaml
    /// </summary>
    public partial class Window1 : Window
    {
        private string tempDiagramXMLStore;
        private string saveDocs;

        //for saving will be set by menu options/
        public string DocumentFileName { get; set; }
        public string DocumentFileNameAbs { get; set; }

        public bool DoSave { get; set; }


        public static string ApplicationTitle = "Process Designer";

        /// <summary>
        /// Invoked by admin wind options window to set file as "read only" in admin window
        /// </summary>
        public bool InvokedByAdminViewer { get; set; }
        public Window1()
        {
            // load xaml
            try
            {
                InitializeComponent();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

            // The handlers are attached after InitializeComponent because MyDesigner exists only
            // once the XAML has loaded.
            Closing += new CancelEventHandler(Window1_Closing);
            Activated += new EventHandler(Window1_Activated);

            MyDesigner.DiagramChanged += new EventHandler<EventArgs>(MyDesigner_DiagramChanged);
            DoSave = false;
            this.Debugging = false;
        }

        private void Window1_Activated(object sender, EventArgs e)
        {
            // The flag is reset so the title is set only on the first activation after the admin
            // viewer opens the window, not on every activation.
            if (this.InvokedByAdminViewer)
            {
                this.InvokedByAdminViewer = false;
                OpenDiagramSetTitle();
            }
            // Width 0 collapses the toolbox column that is bound to ToolBoxWidth in the XAML. The
            // toolbox shows only in edit mode outside Automation.
            if (IsEditMode
                && ! (DesignerMode == DiagramDesigner.DesignerMode.Automation))
                ToolBoxWidth = new GridLength(220, GridUnitType.Pixel);
            else
                ToolBoxWidth = new GridLength(0, GridUnitType.Pixel);

            designerCanvas.DesignerMode = this.DesignerMode;

            if (this.Debugging)
            {
                debuggerCanvas.DebugMode = true;
            }
            // Every activation clears DoSave, so a save request from the closing prompt applies
            // only until the window is shown again.
            DoSave = false;

            Thread.Sleep(1000);

            // The flag is reset before the schedule screen opens so it opens once per request.
            if (designerCanvas.OpenScheduler)
            {
                designerCanvas.OpenScheduler = false;
                designerCanvas.InvokeScheduleScreen();
            }
            // In cloud mode FileExport stencils are taken out of the Actions and Non Enterprise
            // toolboxes. The casts throw InvalidCastException if an expander's content is not a
            // Toolbox.
            if(IsCloud)
            {
                Toolbox t = (Toolbox)ActionStencils.Content;
               for(int i=0;i < t.Items.Count;i++)
                {
                    if(t.Items[i].GetType() == typeof(FileExport) )
                    {
                        t.Items.RemoveAt(i);
                    }
                }

                //and the non enterprise Stencils

                Toolbox t2 = (Toolbox)NonEnterpriseActionStencils.Content;
                for (int i = 0; i < t2.Items.Count; i++)
                {
                    if (t2.Items[i].GetType() == typeof(FileExport))
                    {
                        t2.Items.RemoveAt(i);
                    }
                }


            }
        }

        private void OpenDiagramSetTitle()
        {
            if (designerCanvas.IsDirty == true)
            {
                // A dirty diagram gets a "*" after the name and the current time, for example
                // "Order.xml* - Process Designer - " followed by the time. A clean one gets only
                // "Order.xml - Process Designer".
                Title = DocumentFileName + "* - " + ApplicationTitle + " - " + System.DateTime.Now.ToString();
            }
            else
                Title = DocumentFileName + " - " + ApplicationTitle;
        }

        private void MyDesigner_DiagramChanged(object sender, EventArgs e)
        {
            OpenDiagramSetTitle();
        }

        /// <summary>
        /// Sets the name used in the title and in the closing prompt caption.
        /// </summary>
        public void SetDesignerTitle(string title)
        {
            DocumentFileName = title;
            OpenDiagramSetTitle();
        }

        public void SetCanvasBusy(bool isBusy)
        {
            busyIndicator.IsBusy = isBusy;
        }

        /// <summary>
        /// The design canvas. designerCanvas and MyDesigner are the same object.
        /// </summary>
        public DesignerCanvas designerCanvas
        {
            get { return MyDesigner; }
        }

        /// <summary>
        /// gives controlled access for debugging canvas only.
        /// </summary>
        public DesignerCanvas debuggerCanvas
        {
            get { return MyDebugDesigner; }
        }

        public TabItem debugTab
        {
            get { return DebugTabItem; }

        }
        public TabItem designTab
        {
            get { return DesignTabItem; }

        }
        public TabControl designerTabControl
        {
            get { return MainTabControl; }
        }
        public ListView debuggerDocumentList
        {
            get
            {
                // Walks the debug toolbar by position: the ToolBar, then the first GroupBox
                // ("Documents"), then its StackPanel. Reordering the XAML breaks this, and a wrong
                // type gives null from "as" and then a NullReferenceException.
                ToolBar t = DebugToolbarExpander.Content as ToolBar;
                GroupBox g = t.Items[0] as GroupBox;
                StackPanel s = g.Content as StackPanel;
                //listview will be the first child of the stack panel
                return s.Children[0] as ListView;
            }
        }
        
        public TextBlock keyValueText
        {
            get {
                ToolBar t = DebugToolbarExpander.Content as ToolBar;
                // The second GroupBox is "Key Value". Child 0 is the "Value:" label, so child 1 is
                // the TextBlock that holds the value.
                GroupBox g = t.Items[1] as GroupBox;
                StackPanel s = g.Content as StackPanel;
                //textblock will be the second child of the stack panel
                return s.Children[1] as TextBlock;
            }
        }

        //expander grid interface
        //do out the grid elements for the expander 
        //designer side
        public Grid designerStepInfo
        {
            get
            {
                // Details tabs on the design side by index: 0 Step Info, 1 Connections In, 2
                // Connections Out, 3 Escalations, 4 Checklist Items. Each tab must hold a
                // ScrollViewer whose content is a Grid.
                TabControl t = DesignerDetailsExpander.Content as TabControl;
                TabItem i = t.Items[0] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid designerConnectionsIn
        {
            get
            {
                TabControl t = DesignerDetailsExpander.Content as TabControl;
                TabItem i = t.Items[1] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid designerConnectionsOut
        {
            get
            {
                TabControl t = DesignerDetailsExpander.Content as TabControl;
                TabItem i = t.Items[2] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }
        public Grid designerEscalations
        {
            get
            {
                TabControl t = DesignerDetailsExpander.Content as TabControl;
                TabItem i = t.Items[3] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid designerChecklistItems
        {
            get
            {
                TabControl t = DesignerDetailsExpander.Content as TabControl;
                TabItem i = t.Items[4] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        /// <summary>
        /// Fills a details grid (designerStepInfo, designerConnectionsIn...) with one row a line, one
        /// column a value of the line; the grid's earlier rows are taken out.
        /// </summary>
        public static void FillDetailGrid(Grid grid, System.Collections.Generic.IEnumerable<string[]> lines)
        {
            grid.Children.Clear();
            grid.RowDefinitions.Clear();
            grid.ColumnDefinitions.Clear();
            int row = 0;
            foreach (string[] line in lines)
            {
                grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
                for (int column = 0; column < line.Length; column++)
                {
                    if (grid.ColumnDefinitions.Count <= column)
                        grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
                    TextBlock text = new TextBlock { Text = line[column], Margin = new Thickness(4, 1, 12, 1) };
                    Grid.SetRow(text, row);
                    Grid.SetColumn(text, column);
                    grid.Children.Add(text);
                }
                row++;
            }
        }

        //debugger side

        public Grid debuggerFileIndexes
        {
            get
            {
                // Details tabs on the debug side by index: 0 File Indexes, 1 Document Info, 2 Step
                // Info, 3 Connections In, 4 Connections Out, 5 Escalations, 6 Checklist Items. The
                // numbers differ from the design side for the same headers.
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[0] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid debuggerDocInfo
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[1] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

         public Grid debuggerStepInfo
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[2] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid debuggerConnectionsIn
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[3] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid debuggerConnectionsOut
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[4] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid debuggerEscalations
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[5] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }

        public Grid debuggerChecklistItems
        {
            get
            {
                TabControl t = DebugDetailsExpander.Content as TabControl;
                TabItem i = t.Items[6] as TabItem;
                ScrollViewer s = i.Content as ScrollViewer;
                return s.Content as Grid;
            }
        }
       

        //All of that junk above is so we can get the values out of the grid that doesnt seem to work otherwise. heh
        
        private bool Debugging = false;
        private bool Dirty = false;
        

        //variables for setting debug
        public bool IsToobarExpanded
        {
            get { return ( bool ) GetValue( IsToobarExpandedProperty ); }
            set { SetValue( IsToobarExpandedProperty, value ); }
        }

        /// <summary>
        /// Bound to IsExpanded of the debug toolbar expander, so the toolbar starts open.
        /// </summary>
        public static readonly DependencyProperty IsToobarExpandedProperty =
            DependencyProperty.Register( "IsToobarExpanded", typeof( bool ), typeof( Window1 ),
                new UIPropertyMetadata( true ) );

        //edit mode variables
        public bool IsEditMode
        {
            get { return ( bool ) GetValue( IsEditModeProperty ); }
            set { SetValue( IsEditModeProperty, value ); }
        }

        public static readonly DependencyProperty IsEditModeProperty =
            DependencyProperty.Register( "IsEditMode", typeof( bool ), typeof( Window1 ),
                new UIPropertyMetadata( false ) );

        public DesignerMode DesignerMode//or automation
        {
            get { return ( DesignerMode ) GetValue( DesignerModeProperty ); }
            set { SetValue( DesignerModeProperty, value ); }
        }

        /// <summary>
        /// Defaults to Design. Automation hides the toolbox on activation even in edit mode.
        /// </summary>
        public static readonly DependencyProperty DesignerModeProperty =
            DependencyProperty.Register( "DesignerMode", typeof( DesignerMode ), typeof( Window1 ),
                new UIPropertyMetadata( DiagramDesigner.DesignerMode.Design ) );

        public bool IsCloud
        {
            get { return ( bool ) GetValue( IsCloudProperty ); }
            set { SetValue( IsCloudProperty, value ); }
        }

        public static readonly DependencyProperty IsCloudProperty =
            DependencyProperty.Register( "IsCloud", typeof( bool ), typeof( Window1 ),
                new UIPropertyMetadata( false ) );

        public GridLength ToolBoxWidth
        {
            get { return ( GridLength ) GetValue( ToolBoxWidthProperty ); }
            set { SetValue( ToolBoxWidthProperty, value ); }
        }

        /// <summary>
        /// The Auto default ignores the 220. The first activation replaces it with a pixel width of
        /// 220 or 0.
        /// </summary>
        public static readonly DependencyProperty ToolBoxWidthProperty =
            DependencyProperty.Register( "ToolBoxWidth", typeof( GridLength ), typeof( Window1 ),
                new UIPropertyMetadata( new GridLength( 220, GridUnitType.Auto ) ) );

        public bool IsScheduled
        {
            get { return ( bool ) GetValue( IsScheduledProperty ); }
            set { SetValue( IsScheduledProperty, value ); }
        }

        public static readonly DependencyProperty IsScheduledProperty =
            DependencyProperty.Register( "IsScheduled", typeof( bool ), typeof( Window1 ),
                new UIPropertyMetadata( false ) );

        public string ScheduledAt
        {
            get { return ( string ) GetValue( ScheduledAtProperty ); }
            set { SetValue( ScheduledAtProperty, value ); }
        }

        public static readonly DependencyProperty ScheduledAtProperty =
            DependencyProperty.Register( "ScheduledAt", typeof( string ), typeof( Window1 ),
                new UIPropertyMetadata( "Not Scheduled" ) );

        public string NextRun
        {
            get { return ( string ) GetValue( NextRunProperty ); }
            set { SetValue( NextRunProperty, value ); }
        }

        public static readonly DependencyProperty NextRunProperty =
            DependencyProperty.Register( "NextRun", typeof( string ), typeof( Window1 ),
                new UIPropertyMetadata( "None" ) );

        public string LastRun
        {
            get { return ( string ) GetValue( LastRunProperty ); }
            set { SetValue( LastRunProperty, value ); }
        }

        public static readonly DependencyProperty LastRunProperty =
            DependencyProperty.Register( "LastRun", typeof( string ), typeof( Window1 ),
                new UIPropertyMetadata( "None" ) );

        public bool Scheduled
        {
            get { return ( bool ) GetValue( ScheduledProperty ); }
            set { SetValue( ScheduledProperty, value ); }
        }

        public static readonly DependencyProperty ScheduledProperty =
            DependencyProperty.Register( "Scheduled", typeof( bool ), typeof( Window1 ),
                new UIPropertyMetadata( false ) );

        /// <summary>
        /// To set the canvas settings for debugging when the debugger tab is clicked. Does not turn it off.
        /// </summary>
        private void DebugTabItem_GotFocus( object sender, RoutedEventArgs e )
        {
            // The guard makes the snapshot once per debug session. Repeated focus events on the
            // debug tab do not overwrite it with an already changed diagram.
            if (!this.Debugging)
            {
                //first store the diagram as it is. This will have the most recent stuff in it
                tempDiagramXMLStore = MyDesigner.GetDiagramXml();
                //turn debug in the window for true
                this.Debugging = true;
                //turn debug in the canvas to true, but only if it is true here
                MyDesigner.Fire_Debug_Event();
                
            }
        }
        
        /// <summary>
        /// To unset the canvas settings for debugging when the design tab is clicked. Does not turn it off.
        /// </summary>
        private void DesignTabItem_GotFocus( object sender, RoutedEventArgs e )
        {
            // IsDirty is captured before LoadDiagram and put back at the end, so returning from
            // the debug tab neither marks a clean diagram dirty nor hides real changes.
            Dirty = designerCanvas.IsDirty;
            if (this.Debugging)
            {
               if(!string.IsNullOrWhiteSpace(tempDiagramXMLStore))
                {
                    //we know they havent done anything if the string isn't real, so to reduce load time, we don't load in the diagram.
                    //otherwise, we gotta load in the diagram to repair the broken bits the debugger did
                    //loading the diagram calls fire debug event on the designer, unfortunately, so we must turn debugging off here
                    //this is hideously clumsy, but meh, working is working.
                    
                    //save these documents for the designer
                    DesignerItem dItem = MyDesigner.Children.OfType<DesignerItem>().Where(x => x.Content is StartStencil).First();
                    StartStencil start = (StartStencil)dItem.Content;
                    // The debug documents live on the start stencil. LoadDiagram replaces it, so
                    // they are copied out before the reload.
                    saveDocs = start.DebugDocs;
                    
                    // Restores the snapshot taken when the debug tab was entered, undoing what the
                    // debugger changed on the canvas.
                    MyDesigner.LoadDiagram( tempDiagramXMLStore );
                    //now the stencil is back, so we set the docs again
                    dItem = MyDesigner.Children.OfType<DesignerItem>().Where(x => x.Content is StartStencil).First();
                    start = (StartStencil)dItem.Content;
                    start.DebugDocs = saveDocs;
                    
                }
               //turn debug in this window to false only, but only if it is actually true
                this.Debugging = false;
                
            }
            //if dirty was true before, we fire this event again to make things dirty again. If it was false, well, here goes nuttin
            designerCanvas.IsDirty = Dirty;

        }

        /// <summary>
        /// Ask whether to save changes before closing.
        /// </summary>
        private void Window1_Closing( object sender, System.ComponentModel.CancelEventArgs e )
        {
            // IsDirty is read before switching tabs, because selecting the design tab can reload
            // the diagram.
            Dirty = designerCanvas.IsDirty;
            // Returns to the design tab so the designer canvas, not the debug copy, is what is
            // shown when the window is reopened.
            if( MainTabControl.SelectedIndex != 0 )
                MainTabControl.SelectedIndex = 0;
            if( Dirty )
            {
                string append = "Do you want to save changes before exiting?";
                MessageBoxResult result = MessageBox.Show(append, DocumentFileName, MessageBoxButton.YesNoCancel, MessageBoxImage.Warning);

                if( result == MessageBoxResult.Cancel )//reprompt
                {
                    // Clears WPF's private closing flag by reflection so the window can later be
                    // shown and closed again after the close is cancelled. If the field is not
                    // found, GetField returns null and SetValue throws.
                    typeof( Window ).GetField( "_isClosing", BindingFlags.NonPublic | BindingFlags.Instance )
                                    .SetValue( sender, false );
                    // The Cancel answer keeps the window open and leaves IsDirty set, so the next
                    // close prompts again.
                    e.Cancel = true;
                }
                else if( result == MessageBoxResult.Yes )
                {
                    // Saving is not done here; DoSave tells the code that reads it to save.
                    // IsDirty is cleared so that a later close does not prompt again.
                    designerCanvas.UndoRedoController.ClearStacks();
                    DoSave = true;
                    typeof( Window ).GetField( "_isClosing", BindingFlags.NonPublic | BindingFlags.Instance )
                                    .SetValue( sender, false );
                    e.Cancel = true;
                    designerCanvas.IsDirty = false;
                    //our button on canvas will call the rest
                            (sender as Window).Hide();
                }
                else
                {
                    //okay, user is really done with it
                    //clear our stacks
                    designerCanvas.UndoRedoController.ClearStacks();
                    // The No answer also cancels the close and only hides the window. The unsaved
                    // changes are dropped from the undo history but stay on the canvas.
                    typeof( Window ).GetField( "_isClosing", BindingFlags.NonPublic | BindingFlags.Instance )
                                    .SetValue( sender, false );
                    e.Cancel = true;
                    (sender as Window).Hide();
                }
            }
            else
            {
                //Clear user stacks
                designerCanvas.UndoRedoController.ClearStacks();
                
                // With nothing to save the window is still hidden, not closed, so the same
                // instance can be shown again.
                typeof( Window ).GetField( "_isClosing", BindingFlags.NonPublic | BindingFlags.Instance )
                        .SetValue( sender, false );
                e.Cancel = true;
                (sender as Window).Hide();
            }
        }
    }
}
