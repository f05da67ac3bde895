/*
 * Loads preconfiguration sets in the background and lets the user pick one before installation.
 * The constructor starts a worker that logs in to a remote service. The worker keeps only projects
 * whose type begins with the PRECONFIG: prefix and groups them by the text after that prefix. For
 * each preconfig it gathers the projects and their non-sysadmin groups as import objects, then
 * makes the result the data context. OK requires a selection and a successful admin login before
 * it hands the shared view model and instance to the installation control.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using RenvoTec.ViewModels;
using RenvoTec.Models;
using JalneVan.Business;
using JalneVan.Data;

namespace RenvoTec.Controls
{
    public partial class PreconfigSelectionControl : UserControl
    {
        /// <summary>
        /// Assigned on the worker thread at the end of a load that runs to completion; otherwise it
        /// stays null.
        /// </summary>
        private PreconfigViewModel preconfigViewModel;
        
        /// <summary>
        /// Instance passed in by the caller; its MyURL feeds the admin login, and it is passed
        /// unchanged to the installation control.
        /// </summary>
        private FBInstance FBInst;

        BackgroundWorker PreconfigLoadWorker = new BackgroundWorker();

        public PreconfigSelectionControl(FBInstance fbinst)
        {
            InitializeComponent();
            Copyright.Text = $"Copyright {DateTime.Now.Year}, Northwind Records Ltd.";
            FBInst = fbinst;
            

            if (preconfigViewModel == null || preconfigViewModel.Preconfigs == null || !preconfigViewModel.Preconfigs.Any())
            {

                try
                {
                    PreconfigLoadWorker.WorkerReportsProgress = true;
                    // Both handlers are attached before RunWorkerAsync, so the completion handler
                    // runs whether the work succeeds or throws.
                    PreconfigLoadWorker.DoWork += PreconfigLoadDoWork;
                    PreconfigLoadWorker.RunWorkerCompleted += PreconfigLoadWorkerCompleted;
                    PreconfigLoadWorker.RunWorkerAsync();

                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
        }



        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // At least one preconfig must be marked selected; the installation control
                // receives the whole view model, not a single choice.
                if (!preconfigViewModel.Preconfigs.Any(p => p.IsSelected))
                {
                    MessageBox.Show("Must select a Preconfig to continue");
                    return;
                }

                var loginWindow = new AdminLoginWindow(FBInst.MyURL);
                loginWindow.ShowDialog();

                // Any result other than OK, including closing the dialog, stops here and the
                // screen stays as it is.
                if (loginWindow.returnValue != System.Windows.Forms.DialogResult.OK)
                {
                    MessageBox.Show("Login Failed");
                    return;
                }
                grdPreconfigSelectionWindow.Children.Clear();
                // The closed login window is passed along with the view model and instance.
                grdPreconfigSelectionWindow.Children.Add(new PreconfigInstallationControl(preconfigViewModel, FBInst, loginWindow));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdPreconfigSelectionWindow.Children.Clear();
                grdPreconfigSelectionWindow.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }

        }

        private void PreconfigLoadDoWork(object sender, DoWorkEventArgs e)
        {

            // DoWork runs off the UI thread, so every label update goes through the dispatcher.
            Action action = () => { lblStatus.Content = "Contacting Preconfig Site..."; };
            this.Dispatcher.Invoke(action);

            JalneVan.Business.Standard fbsrv = new JalneVan.Business.Standard(new Web("https://products.vendor.example/"));


            fbsrv.Login("<preconfig-user>", "<preconfig-password>");

            action = () => { lblStatus.Content = "Pulling list of Preconfig Project sets..."; };
            this.Dispatcher.Invoke(action);

            PreconfigViewModel PreconfigVM = new PreconfigViewModel();
            PreconfigVM.Preconfigs = new ObservableCollection<Preconfig>();
            fbsrv.Projects.Fill();

            List<JalneVan.Project> tmpList = new List<JalneVan.Project>();

            // Projects are copied into a list first, so removals are not made while the collection
            // itself is being enumerated.
            foreach (JalneVan.Project p in fbsrv.Projects)
                   tmpList.Add(p);


            // The prefix test ignores case: a type of "preconfig:Retail" is kept and "Retail" is
            // removed.
            var rm = tmpList.Where(p => p.ProjectType.ToUpper().StartsWith("PRECONFIG:") == false).ToList();
            foreach (JalneVan.Project p in rm)
                fbsrv.Projects.Remove(p);

            tmpList = new List<JalneVan.Project>();

            foreach (JalneVan.Project p in fbsrv.Projects)
                tmpList.Add(p);

            foreach (var project in tmpList)
            {
                // Skips the 10-character prefix and trims the rest, so "PRECONFIG: Retail " gives
                // the title "Retail".
                var ProjectType = project.ProjectType.Substring(10).Trim();
                // Titles that match ignoring case share one preconfig, which keeps the casing of
                // the first project seen.
                var preconfig = PreconfigVM.Preconfigs.Where(pre => string.Equals(pre.Title, ProjectType, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                if (preconfig == null)
                {
                    preconfig = new Preconfig() { Title = ProjectType, IsSelected = false, ImportObjects = new List<ImportObject>() };
                    PreconfigVM.Preconfigs.Add(preconfig);
                }
                // Each project is inserted at the front, so a shared preconfig lists its projects
                // first, last-seen first, and its groups after them.
                preconfig.ImportObjects.Insert(0,new ImportObject() { ID = project.ID, Name = project.Name, Type = ImportObjectType.Project });

                project.Groups.Fill();

                foreach (JalneVan.Group group in project.Groups)
                {
                    // A group whose name contains SYSADMIN in any case is skipped, and a group
                    // already added by ID from another project of the same preconfig is not added
                    // again.
                    if (!group.Name.ToUpper().Contains("SYSADMIN") && preconfig.ImportObjects.Where(grp => grp.ID == group.ID && grp.Type == ImportObjectType.Group).FirstOrDefault() == null)
                    {
                        preconfig.ImportObjects.Add(new ImportObject() { ID = group.ID, Name = group.Name, Type = ImportObjectType.Group });
                    }
                }
            }

            fbsrv.Logout();
            // The field is set before the data context, so both refer to the same view model.
            preconfigViewModel = PreconfigVM;
            this.Dispatcher.Invoke(() => { this.DataContext = PreconfigVM; });


            
        }
        private void PreconfigLoadWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.Dispatcher.Invoke(() =>
            {
                lblStatus.Content = "";
                // An exception thrown in DoWork arrives here as e.Error; the status has already
                // been cleared, and the error is logged and shown.
                if (e.Error != null)
                {
                    LogHelper.Log(e.Error.Message + Environment.NewLine + e.Error.StackTrace);
                    MessageBox.Show(e.Error.Message);
                    return;
                }
                // OK is enabled only after a load that completed without error.
                this.btnOK.IsEnabled = true;

            });


        }

    }
}
