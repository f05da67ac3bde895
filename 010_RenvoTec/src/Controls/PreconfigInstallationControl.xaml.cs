/*
 * Runs a preconfig installation on a background worker as soon as the control is built. It copies
 * the selected preconfigs' projects and groups, with their fields, forms and relations, from a
 * remote web-backed JalneVan instance into the local SQL-backed one. Every copied object has its
 * ID cleared and its owner IDs pointed at the local records, and each ImportObject's DestinationID
 * records the new local ID so later passes can turn remote project, group, field and form IDs into
 * local ones. The order matters: projects first, then ProjectLink fields, then groups, then file
 * relations and file copy relationships, since each step looks up DestinationIDs written by the
 * steps before it. Status and progress reach the UI through the Dispatcher, and the OK and Back
 * buttons are enabled when the worker completes; each button swaps the grid's content for another
 * screen.
 */
using RenvoTec.Helpers;
using RenvoTec.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using ViewModels = RenvoTec.ViewModels;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for PreconfigInstallationControl.xaml
    /// </summary>
    public partial class PreconfigInstallationControl : UserControl
    {
        /// <summary>
        /// View model whose Preconfigs list, with each item's IsSelected flag and ImportObjects,
        /// sets both the progress total and the install loop; DestinationID values are written back
        /// into its ImportObjects.
        /// </summary>
        ViewModels.PreconfigViewModel preconfigViewModel;
        /// <summary>
        /// Instance whose database name, installation path and connection string the install reads;
        /// it is also passed on to the selection screen when Back is clicked.
        /// </summary>
        FBInstance FBInst;
        /// <summary>
        /// Supplies the username and password used to log in to the local SQL-backed instance.
        /// </summary>
        AdminLoginWindow adminLogin;
        /// <summary>
        /// Filled from the FBAll connection string in the installation's Web.config when that file
        /// exists.
        /// </summary>
        string sqlConnectionString;
        /// <summary>
        /// Created with the control and started from the constructor; DoWork sets the progress bar
        /// itself through the Dispatcher.
        /// </summary>
        BackgroundWorker PreconfigInstallWorker = new BackgroundWorker();

        /// <summary>
        /// Stores the view model, instance and login window before starting the worker, because
        /// DoWork reads these fields on the background thread as soon as RunWorkerAsync returns.
        /// </summary>
        public PreconfigInstallationControl(ViewModels.PreconfigViewModel pvm, FBInstance fbinst, AdminLoginWindow adminLog) {
            InitializeComponent();
            // The year is taken from the clock at construction, so the notice shows the current
            // year.
            this.Copyright.Text = String.Format("Copyright {0}, Example Software Ltd.", DateTime.Now.Year);

            preconfigViewModel = pvm;
            this.FBInst = fbinst;
            this.adminLogin = adminLog;

            try {
                PreconfigInstallWorker.WorkerReportsProgress = true;
                // Both handlers are attached before RunWorkerAsync, so the completion handler that
                // enables the buttons is in place even for a very short run.
                PreconfigInstallWorker.DoWork += new DoWorkEventHandler(PreconfigInstallDoWork);
                PreconfigInstallWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(PreconfigInstallCompleted);
                PreconfigInstallWorker.RunWorkerAsync();
            }
            catch (Exception e) {

                // Only exceptions thrown while wiring or starting the worker land here; failures
                // during the install are caught inside PreconfigInstallDoWork.
                System.Windows.Forms.MessageBox.Show(e.Message);
            }
        }
        
        /// <summary>
        /// Replaces the whole content of the grid with the main screen.
        /// </summary>
        private void btnOK_Click(object sender, RoutedEventArgs e) {
            try {
                this.grdPreconfigSelectionWindow.Children.Clear();
                this.grdPreconfigSelectionWindow.Children.Add(new MainScreenControl());
                Mouse.OverrideCursor = Cursors.Wait;
            }
            catch (Exception ex) {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
            finally {
                // The finally block clears the wait cursor whether or not adding the main screen
                // threw.
                Mouse.OverrideCursor = null;
            }
        }

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.grdPreconfigSelectionWindow.Children.Clear();
                // Goes back by swapping the grid's content for a new selection control built with
                // the same instance, so a new selection starts from the same installation
                // settings.
                this.grdPreconfigSelectionWindow.Children.Add(new PreconfigSelectionControl(FBInst));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Runs on the worker thread, so all control access goes through Dispatcher.Invoke, which
        /// blocks until the UI thread has run the action; each status and progress change is
        /// therefore shown before work continues. Any exception stops the whole install and is
        /// reported only as an "Error:" status line.
        /// </summary>
        private void PreconfigInstallDoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                UpdateStatus("Computing Progress Step length...");
                // The total is the count of every import object of the selected preconfigs,
                // whatever its type, while only project and group objects advance the bar below.
                // For example, two selected preconfigs with 3 and 4 import objects give a Maximum
                // of 7.
                int progressSteps = 0;
                foreach (Models.Preconfig preconfig in this.preconfigViewModel.Preconfigs)
                {
                    if (preconfig.IsSelected)
                    {
                        progressSteps = progressSteps + preconfig.ImportObjects.Count;
                    }
                }
                // Bar limits are set on the UI thread because the worker thread may not touch WPF
                // controls.
                this.Dispatcher.Invoke(new Action(() =>
                {
                    this.pbInstallation.Minimum = 0;
                    this.pbInstallation.Maximum = progressSteps;
                    this.pbInstallation.Value = 0;

                    this.lblStatus.Content = "Contacting Preconfig Site...";
                }));


                //Path is different because of when we install as standalone we prepare the web.config here
                // and when it gets loaded into the jalnevan project those values will change
                string databasename = null;
                string webconfigfile = null;
                string installationPath = null;
                string pathToFile = null;
                // Instance properties are copied into locals on the UI thread, so the rest of the
                // method works with plain strings.
                this.Dispatcher.Invoke(new Action(() =>
                {
                    databasename = this.FBInst.MyDatabase;
                    webconfigfile = this.FBInst.MyInstallationPath + "\\Web.config";
                    installationPath = this.FBInst.MyInstallationPath;
                    pathToFile = this.FBInst.MyInstallationPath + "\\App\\Web.Config";
                }));

                //******* This block establishes a connection to the Manage PC Site ********
                JalneVan.Business.Standard FB = new JalneVan.Business.Standard(new JalneVan.Data.Web("https://products.example/"));
                // The remote instance is logged in once here and used for every GetObjectItem and
                // revision lookup in the loops below.
                FB.Login("<username>", "<password>");

                //Remove Read-Only setting
                System.IO.FileInfo fileInfo = new System.IO.FileInfo(pathToFile);
                // The FileInfo is built before the existence check; IsReadOnly is cleared only
                // when the file exists and is marked read-only.
                if (System.IO.File.Exists(pathToFile) && fileInfo.IsReadOnly)
                {
                    fileInfo.IsReadOnly = false;
                }
                //********* End ***********

                //*********  Connect to Local Site ********
                UpdateStatus("Connecting to Local Site...");
                //Get Connection String FBALL
                if (System.IO.File.Exists(webconfigfile))
                {
                    var webConfig = new System.Xml.XmlDocument();
                    webConfig.Load(webconfigfile);
                    // Selects the connectionString attribute of the add element named FBAll; if it
                    // is absent, SelectSingleNode returns null and reading Value throws, which
                    // ends the install with an error status.
                    System.Xml.XmlNode selectSingle = webConfig.SelectSingleNode("/configuration/connectionStrings/add[@name='FBAll']/@connectionString");
                    sqlConnectionString = selectSingle.Value;
                }
                //*********** End ***********

                // Test SQL connection
                UpdateStatus("Testing SQL Connection...");
                // The test uses the instance's own connection string, not the one just read from
                // Web.config.
                Helpers.Helper.TestSQLConnection(FBInst.MyConnStr);


                //*********** Connect to Admin JalneVan***********
                UpdateStatus("Connectiong to JalneVan DB...");
                // The local instance is backed by SQL through the instance connection string and
                // logged in with the credentials held by the admin login window; every copied
                // object is saved through it.
                JalneVan.Business.Standard LocalJalneVan = new JalneVan.Business.Standard(new JalneVan.Data.SQL(FBInst.MyConnStr));
                LocalJalneVan.Login(this.adminLogin.username, this.adminLogin.password);
                //********* End ***********

                

                List<JalneVan.Project> projects = new List<JalneVan.Project>();
                // projects and groups cache remote objects across all preconfigs, so a remote ID
                // already fetched is reused instead of requested again.
                List<JalneVan.Group> groups = new List<JalneVan.Group>();

                //Need to track which project field is being replaced and what it is being replaced with
                List<ImportObject> importedField = new List<ImportObject>();

                // Shared by every lookup below; each use assigns it before reading it, so a value
                // from an earlier lookup is never read.
                ImportObject matchingImportObject = null;


                //start loop trough preconfigs
                foreach (Models.Preconfig preconfig in this.preconfigViewModel.Preconfigs)
                {
                    // Unselected preconfigs add nothing to the progress total and are skipped
                    // here.
                    if (preconfig.IsSelected)
                    {
                        //start loop trough procjects

                        foreach (ImportObject impObj in preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project))
                        {
                            // The message is reused as a prefix for the status lines of each part
                            // of this project.
                            string loggedmsg = "Installing '" + preconfig.Title + "': Project '" + impObj.Name + "'";
                            UpdateStatus(loggedmsg);
                            this.Dispatcher.Invoke(new Action(() => {
                                // Value + 1 < Maximum keeps the bar short of full during the
                                // loops: with Maximum 3, increments stop at 2, and the bar is
                                // filled only once the preconfig finishes.
                                if (this.pbInstallation.Value + 1 < this.pbInstallation.Maximum)
                                {
                                    this.pbInstallation.Value = this.pbInstallation.Value + 1;
                                }
                                // Logs the status just set by UpdateStatus, read back from the
                                // label on the UI thread.
                                LogHelper.Log(lblStatus.Content.ToString());
                            }));

                            //get the related project from the Manage PC site here
                            //add the project to the list of added projects for later retrieval
                            var preconfigProject = projects.Where(p => p.ProjectID == impObj.ID).FirstOrDefault();

                            // Cache lookup by ProjectID against the remote ID; on a miss the
                            // project is fetched from the remote instance and cached, so the
                            // ProjectLink pass after this loop can walk it.
                            if (preconfigProject == null)
                            {
                                preconfigProject = FB.GetObjectItem(JalneVan.FBEnumerations.ObjectType.Project, impObj.ID) as JalneVan.Project;
                                projects.Add(preconfigProject);
                            }

                            // All child collections are filled while the project still holds its
                            // remote ID, before that ID is cleared below.
                            preconfigProject.Fields.Fill();
                            preconfigProject.Dividers.Fill();
                            preconfigProject.Separators.Fill();
                            preconfigProject.FileRelations.Fill();
                            preconfigProject.Eforms.Fill();
                            preconfigProject.ExtendedProperties.Fill();
                            preconfigProject.FormCategories.Fill();
                            preconfigProject.Integrations.Fill();
                            preconfigProject.SearchPortalFields.Fill();
                            // Each file relation's group list is filled too, because relation
                            // groups are remapped to local groups once the groups are installed.
                            foreach (JalneVan.FileRelation relation in preconfigProject.FileRelations)
                            {
                                relation.Groups.Fill();
                            }

                            //file copy relationship is a matching tool
                            preconfigProject.FileCopyRelationships.Fill();
                            // Mappings and matches are filled now but copied only after groups are
                            // installed, when their project references are remapped.
                            foreach (JalneVan.FileCopyRelationship fcr in preconfigProject.FileCopyRelationships)
                            {
                                fcr.FileCopyRelationshipMapping.Fill();
                                fcr.FileCopyRelationshipMatch.Fill();
                            }

                            // As with the forms below, the ID is cleared so the local save creates
                            // a new project; the ID read back afterwards becomes the DestinationID
                            // that later passes use to turn this remote project ID into the local
                            // one.
                            preconfigProject.ID = 0;
                            LocalJalneVan.Projects.Add(preconfigProject);
                            LocalJalneVan.SaveObjectItem(preconfigProject);

                            impObj.DestinationID = preconfigProject.ID;


                            //start loop trough local project fields from the Manage PC site
                            UpdateStatus(loggedmsg + " Fields");
                            foreach (JalneVan.Field field in preconfigProject.Fields)
                            {
                                // The remote ID, number and project are captured before the field
                                // is reparented, so importedField can map the remote field ID to
                                // its local one.
                                ImportObject fieldImportObj = new ImportObject() {ID = field.ID, Type = ImportObjectType.Field, Name = field.Name, Number = field.Number, ProjectID = field.ProjectID};
                                // ID and ProjectID are reset for every field, ProjectLink fields
                                // included, so the later ProjectLink pass saves those against the
                                // local project.
                                field.ID = 0;
                                field.ProjectID = preconfigProject.ID;
                                try
                                {
                                    //Exception is being thrown there for projectlink
                                    if (field.Type != JalneVan.FBEnumerations.FieldType.ProjectLink)
                                    {
                                        // SaveObjectItem's return value is stored as the local
                                        // field ID, which the search portal copy later looks up.
                                        fieldImportObj.DestinationID = LocalJalneVan.SaveObjectItem(field);
                                        importedField.Add(fieldImportObj);
                                    }
                                                                       
                                }
                                catch (Exception)
                                {
                                    throw;
                                }
                                
                            }
                            // Separators and dividers need no remapping beyond pointing them at
                            // the local project.
                            UpdateStatus(loggedmsg + " Separators");
                            foreach (JalneVan.Separator separator in preconfigProject.Separators)
                            {
                                separator.ID = 0;
                                separator.ProjectID = preconfigProject.ID;
                                LocalJalneVan.SaveObjectItem(separator);
                            }
                            UpdateStatus(loggedmsg + " Dividers");
                            foreach (JalneVan.Divider divider in preconfigProject.Dividers)
                            {
                                divider.ID = 0;
                                divider.ProjectID = preconfigProject.ID;
                                LocalJalneVan.SaveObjectItem(divider);
                            }
                            // These three lists are built per project, so success pages are
                            // resolved only among forms of the same project.
                            List<ReplaceEForm> ReplaceEForm = new List<ReplaceEForm>();
                            List<JalneVan.Eform> eforms = new List<JalneVan.Eform>();
                            List<ImportObject> importedEForm = new List<ImportObject>();
                            //start loop trough local project EForms from the Manage PC site
                            UpdateStatus(loggedmsg + " EForms");
                            foreach (JalneVan.Eform preconfigEForm in preconfigProject.Eforms)
                            {

                                // The copy is taken from the latest published revision of each
                                // remote form, not from the form object in the Eforms list.
                                JalneVan.Eform newLocEForm = JalneVan.FBFunctions.GetLatestPublishedRevision(FB, preconfigEForm.ID);
                                //Creating an object based on the latest published revision object of the Manage PC site
                                newLocEForm.PopulateEform();
                                eforms.Add(newLocEForm);

                                //used to link the success page for when revisions or proper ID are updated
                                long ChildID = newLocEForm.ID;

                                // Touch Html replace fields
                                List<ReplaceField> replaceFieldList = new List<ReplaceField>();
                                // Passes FBPROJECTID with the local project ID to
                                // HTMLHelper.GetHTMLAttribute, whose result replaces the form's
                                // BinaryData.
                                replaceFieldList.Add(new ReplaceField() { FieldName = "FBPROJECTID", NewValue = preconfigProject.ID.ToString()});
                                newLocEForm.BinaryData = HTMLHelper.GetHTMLAttribute(newLocEForm.BinaryData, replaceFieldList);
                                
                                //Finally Saves the EForm on the local site
                                // The ID and revision parent are cleared so the local save creates
                                // a new form under the local project.
                                newLocEForm.ID = 0;
                                newLocEForm.RevisionParentID = 0;
                                newLocEForm.ProjectID = preconfigProject.ID;
                                LocalJalneVan.SaveObjectItem(newLocEForm);

                                //Links the ChildID with the Parent ID on local site
                                long localEFormID = newLocEForm.ID;
                                //adds the ChildID with its parent in local site to a list of connections
                                ImportObject importObject = new ImportObject() {ID = ChildID, Type = ImportObjectType.EForm, Name = preconfigEForm.Name, ProjectID = preconfigProject.ID, DestinationID = localEFormID};
                                // importedEForm maps the remote revision ID captured before the
                                // reset to the new local form ID.
                                importedEForm.Add(importObject);
                                // adds it to a list to be worked on later if Preconfig EForm has success page
                                if (newLocEForm.SuccessPageFormID > 0)
                                {
                                    // The queued entry pairs the local form ID with the remote
                                    // success page ID for the pass below, which needs every form
                                    // of the project saved first.
                                    ReplaceEForm.Add(new ReplaceEForm() { EFormID = newLocEForm.ID, SuccessPageFormID = newLocEForm.SuccessPageFormID });
                                    newLocEForm.SuccessPageFormID = 0;
                                }
                            }//End of EForm create, save and queue for later replacing success page
                            //Replaces the EForm's success page
                            foreach (JalneVan.Eform localEForm in eforms)
                            {
                                // Example: remote form 101 has success page 102; 102 was saved
                                // locally as 7 and 101 as 6, so the entry {6, 102} finds 102 in
                                // importedEForm and form 6 is saved again with success page 7. A
                                // success page outside this project's forms has no match and is
                                // left as it was.
                                ReplaceEForm toBeReplacedEForm = ReplaceEForm.FirstOrDefault(f => f.EFormID == localEForm.ID);
                                if (toBeReplacedEForm != null)
                                {
                                    matchingImportObject = importedEForm.Where(io => io.Type == ImportObjectType.EForm & io.ID == toBeReplacedEForm.SuccessPageFormID).FirstOrDefault();
                                    if (matchingImportObject != null)
                                    {
                                        localEForm.SuccessPageFormID = (int)matchingImportObject.DestinationID;
                                        LocalJalneVan.SaveObjectItem(localEForm);
                                    }
                                }
                            }//End of replacing success page

                            //Copy Document Relation 
                            UpdateStatus(loggedmsg + " Document Relations");
                            // Only extended properties with key FBDOCRELATION and object type 40
                            // are copied, each re-owned by the local project.
                            foreach (JalneVan.ExtendedProperty extProp in preconfigProject.ExtendedProperties.OfType<JalneVan.ExtendedProperty>().Where(ep => ep.PropertyKey == "FBDOCRELATION" && ep.ObjectType == 40))
                            {
                                extProp.ID = 0;
                                extProp.OwnerID = preconfigProject.ID;
                                LocalJalneVan.SaveObjectItem(extProp);
                            }

                            // Form categories, integrations and search portal fields are copied
                            // only for projects whose name starts with "Test"; this StartsWith is
                            // case-sensitive and uses the current culture.
                            if (preconfigProject.Name.StartsWith("Test"))
                            {
                                UpdateStatus(loggedmsg + " Form Categories");
                                foreach (JalneVan.FormCategory formCat in preconfigProject.FormCategories)
                                {
                                    formCat.ID = 0;
                                    formCat.ProjectID = preconfigProject.ID;
                                    LocalJalneVan.SaveObjectItem(formCat); 
                                }

                                //Integrations
                                UpdateStatus(loggedmsg + " Integrations");
                                foreach (JalneVan.Integration.Integration integration in preconfigProject.Integrations)
                                {
                                    integration.ID = 0;
                                    integration.ProjectID = preconfigProject.ID;
                                    LocalJalneVan.SaveObjectItem(integration);
                                }

                                //Search Portal
                                UpdateStatus(loggedmsg + " Search Portal Field");
                                foreach (JalneVan.SearchPortalField searchPortalField in preconfigProject.SearchPortalFields)
                                {
                                    searchPortalField.ID = 0;
                                    // FieldID is given the local ID of the field copied above.
                                    matchingImportObject = importedField.Where(io => io.ID == searchPortalField.FieldID).FirstOrDefault();
                                    // importedField spans every project and preconfig handled so
                                    // far; a field with no match keeps its remote FieldID.
                                    if (matchingImportObject != null)
                                    {
                                        searchPortalField.FieldID = matchingImportObject.DestinationID;
                                    }
                                    LocalJalneVan.SaveObjectItem(searchPortalField);
                                }
                            }
                        } // All Projects have been pushed here

                        //Second iteration to update all project links
                        UpdateStatus("Connecting ProjectLink Fields");
                        // Runs after all of this preconfig's projects exist, so a ProjectLink can
                        // point at any of them. It walks every cached project, including those of
                        // preconfigs handled earlier, but resolves only targets listed among this
                        // preconfig's import objects.
                        foreach (JalneVan.Project localProject in projects)
                        {
                            foreach (JalneVan.Field fld in localProject.Fields)
                            {
                                    try
                                    {
                                        // ProjectLink fields were skipped in the first pass; one
                                        // whose target is not among this preconfig's projects is
                                        // never saved locally.
                                        if (fld.Type == JalneVan.FBEnumerations.FieldType.ProjectLink)
                                        {
                                            ImportObject newimpField = new ImportObject { ID = fld.ID, Type = ImportObjectType.Field, Name = fld.Name, Number = fld.Number, ProjectID = fld.ProjectID };
                                            //Check here whether the new projectLinkID targets a project in the places project list
                                            matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == fld.ProjectLinkID).FirstOrDefault();
                                            if (matchingImportObject != null)
                                            {
                                                fld.ProjectLinkID = matchingImportObject.DestinationID;
                                                newimpField.DestinationID = LocalJalneVan.SaveObjectItem(fld);
                                                importedField.Add(newimpField);
                                            }
                                        }
                                    }
                                    catch (Exception)
                                    {
                                        throw;
                                    }
                                
                            }
                        }

                        //After projects are created, proceeds to import the groups here
                        UpdateStatus("Installing Groups");
                        // Groups come after projects because each group's project list is
                        // translated through the projects' DestinationIDs.
                        foreach (ImportObject impObj in preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Group))
                        {
                            UpdateStatus("Installing '" + preconfig.Title + "': Group '" + impObj.Name + "'");
                            this.Dispatcher.Invoke(new Action(() =>
                            {
                                if (this.pbInstallation.Value + 1 < this.pbInstallation.Maximum)
                                {
                                    this.pbInstallation.Value = this.pbInstallation.Value + 1;
                                }
                                LogHelper.Log(lblStatus.Content.ToString());
                            }));

                            // Same caching as for projects, keyed by GroupID against the remote
                            // ID.
                            JalneVan.Group preconfigGroup = groups.Where(p => p.GroupID == impObj.ID).FirstOrDefault();

                            if (preconfigGroup == null)
                            {
                                preconfigGroup = FB.GetObjectItem(JalneVan.FBEnumerations.ObjectType.Group, impObj.ID) as JalneVan.Group;
                                groups.Add(preconfigGroup);
                            }

                            
                            preconfigGroup.Projects.Fill();

                            // As with projects, the ID is cleared for a new local save, and the ID
                            // read back becomes the group's DestinationID, used later for file
                            // relation groups.
                            preconfigGroup.ID = 0;
                            LocalJalneVan.Groups.Add(preconfigGroup);
                            LocalJalneVan.SaveObjectItem(preconfigGroup);

                            impObj.DestinationID = preconfigGroup.ID;
                            //fix sync flags for all projects in newly created project
                            foreach (JalneVan.Project groupProject in preconfigGroup.Projects)
                            {
                                try
                                {
                                    // Every member project must be in this preconfig; otherwise
                                    // the exception below ends the whole install with an error
                                    // status, after the group itself has already been saved.
                                    matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == groupProject.ProjectID).FirstOrDefault();
                                    if (matchingImportObject != null)
                                    {
                                        // The member is pointed at the local project and flagged
                                        // Sync before Projects.Sync is called for the group.
                                        groupProject.ID = matchingImportObject.DestinationID;
                                        groupProject.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Sync;
                                    }
                                    else
                                    {
                                        throw new Exception("Group-Project Sync: Could not find the ProjectID in the destination system.");
                                    }
                                }
                                catch (Exception)
                                {
                                    throw;
                                }
                                    
                            }
                            preconfigGroup.Projects.Sync();
                        }
                
                
                    //Update all file relationships
                    UpdateStatus("Connecting File Relationships");
                // This walks the local projects created for the current preconfig and resolves
                // their references against it; the file copy relationships below walk them too.
                List<JalneVan.Project> createdProjects = LocalJalneVan.Projects.OfType<JalneVan.Project>().Where(p => preconfig.ImportObjects.Any(io => io.Type == ImportObjectType.Project && io.DestinationID == p.ID)).ToList();
                // Runs after the groups are installed, so relation groups can be mapped to local
                // groups.
                foreach (JalneVan.Project localProject in createdProjects)
                {
                    // Each reference that equals a remote project ID among this preconfig's import
                    // objects is replaced by its DestinationID; the others keep their value.
                    foreach (JalneVan.FileRelation relation in localProject.FileRelations)
                    {
                        // The cleared ID and local ProjectID make the save below attach the
                        // relation to the local project.
                        relation.ID = 0;
                        relation.ProjectID = localProject.ID;

                        matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relation.GLProjectID).FirstOrDefault();
                        if (matchingImportObject != null)
                        {
                            relation.GLProjectID = matchingImportObject.DestinationID;
                        }
                        matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relation.LookupProjectID).FirstOrDefault();
                        if (matchingImportObject != null)
                        {
                            relation.LookupProjectID = matchingImportObject.DestinationID;
                        }
                        matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relation.RelatedProjectID).FirstOrDefault();
                        if (matchingImportObject != null)
                        {
                            relation.RelatedProjectID = matchingImportObject.DestinationID;
                        }
                        matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relation.UpdateProjectID).FirstOrDefault();
                        if (matchingImportObject != null)
                        {
                            relation.UpdateProjectID = matchingImportObject.DestinationID;
                        }
                        LocalJalneVan.SaveObjectItem(relation);

                        foreach (JalneVan.Group relationGroup in relation.Groups)
                        {
                            // Groups are matched by remote GroupID to this preconfig's installed
                            // groups and flagged Sync; unmatched groups keep their IDs and flags.
                            matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Group & io.ID == relationGroup.GroupID).FirstOrDefault();
                            if (matchingImportObject != null)
                            {
                                relationGroup.GroupID = matchingImportObject.DestinationID;
                                relationGroup.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Sync;
                            }
                        }

                        relation.Groups.Sync();
                    }
                }

                //After projects are created, proceeds to import the file copy relationships here
                UpdateStatus("Connecting File Copy Relationships");
                // Mappings and matches need the relationship's local ID, so each relationship is
                // saved first and its ID read back for the children.
                foreach (JalneVan.Project localProject in createdProjects)
                {
                    foreach (JalneVan.FileCopyRelationship relationship in localProject.FileCopyRelationships)
                    {
                        // Both ID properties are cleared before the save.
                        relationship.ID = 0;
                        relationship.FileCopyRelationshipID = 0;
                        relationship.ProjectID = localProject.ID;

                        matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relationship.MatchedProjectID).FirstOrDefault();
                        if (matchingImportObject != null)
                        {
                            relationship.MatchedProjectID = matchingImportObject.DestinationID;
                        }
                        LocalJalneVan.SaveObjectItem(relationship);

                        foreach (JalneVan.FileCopyRelationshipMapping relationshipMapping in relationship.FileCopyRelationshipMapping)
                        {
                            relationshipMapping.ID = 0;
                            relationshipMapping.FileCopyRelationshipMappingID = 0;
                            // relationship.ID here is the value read back after the save above.
                            relationshipMapping.FileCopyRelationshipID = relationship.ID;
                            matchingImportObject = preconfig.ImportObjects.Where(io => io.Type == ImportObjectType.Project & io.ID == relationshipMapping.ParentRelatedProjectID).FirstOrDefault();
                            if (matchingImportObject != null)
                            {
                                relationshipMapping.ParentRelatedProjectID = matchingImportObject.DestinationID;
                            }
                            // Every mapping and match is flagged Sync, matched or not, before both
                            // collections are synced.
                            relationshipMapping.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Sync;
                        }

                        foreach (JalneVan.FileCopyRelationshipMatch relationshipMatch in relationship.FileCopyRelationshipMatch)
                        {
                            relationshipMatch.ID = 0;
                            relationshipMatch.FileCopyRelationshipMatchID = 0;
                            relationshipMatch.FileCopyRelationshipID = relationship.ID;
                            relationshipMatch.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Sync;
                        }

                        relationship.FileCopyRelationshipMapping.Sync();
                        relationship.FileCopyRelationshipMatch.Sync();
                    }
                    } // All projects updated
                    }//End of if preconfig is selected for install
                // After each preconfig, selected or not, the bar is filled and the status cleared;
                // since Value is never reset, a later selected preconfig runs on a full bar.
                this.Dispatcher.Invoke(new Action(() =>  {          
                    this.pbInstallation.Value = this.pbInstallation.Maximum;
                }));
                UpdateStatus("");
                } // All preconfigs updated
                
                // Reached only when every preconfig finished without an exception.
                FB.Logout();
                // Shown from the worker thread once all work is done.
                MessageBox.Show("Import Complete", "Central Installer", MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
            catch (Exception ex)
            {
                // Any failure from any step lands here; the remote logout and the completion
                // message are then skipped.
                UpdateStatus("Error: " + ex.Message);
            }

            return;
        }

        /// <summary>
        /// Raised after DoWork returns; because DoWork catches its own exceptions, the buttons are
        /// enabled on success and on error alike.
        /// </summary>
        private void PreconfigInstallCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.Dispatcher.Invoke(new Action(() =>
            {
                this.btnOK.IsEnabled = true;
                this.btnBack.IsEnabled = true;
            }));

        }

        //for GUI
        private void UpdateStatus(string msg)
        {
            // Invoke blocks the worker until the label is set, so the status is current when
            // DoWork logs lblStatus.Content.
            this.Dispatcher.Invoke(new Action(() =>
            {
                this.lblStatus.Content = msg;
            }));
            Console.WriteLine(msg); //leaving this for standalone app usage
        }

        /// <summary>
        /// Parses the string into a new XmlDocument and returns its root element; LoadXml throws
        /// XmlException on malformed XML.
        /// </summary>
        private static System.Xml.XmlElement GetElement(string xml)
        {
            // Create a new xml document
            System.Xml.XmlDocument d = new System.Xml.XmlDocument();
            // Load the xml into document
            d.LoadXml(xml);
            // Return the root element
            return d.DocumentElement;
        }

    }
}
