/*
 * Wizard page where the user picks the folder for stored documents, either by typing it or by
 * browsing with a folder dialog. It reads and writes the shared settings dictionary under
 * "DocumentStorageLocation": it fills the text box from that entry on load and replaces the entry
 * on Next. Next checks that the text parses as a URI and as a full path before putting the final
 * check page into this page's grid, and Back puts the security page there instead. The other three
 * constructor values are only passed on to whichever page comes next.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.IO;
using System.Diagnostics;
using Microsoft.Win32;
using System.Security.Principal;
using Microsoft.Web.Administration;
using ICSharpCode.SharpZipLib.Zip;
using RenvoTec;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for MainDocStorLocControl.xaml
    /// </summary>
    public partial class MainDocStorLocControl : UserControl
    {
        /// <summary>
        /// Settings shared by the wizard pages; the same instance is handed forward and back, so
        /// values entered on one page stay in it after navigation.
        /// </summary>
        IDictionary<string, string> dic;
        int CurrentIISVersion;
        ExtendedFBFile selectedFBFile;
        FBInstance FBInst;
        public MainDocStorLocControl()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Fields are set before InitializeComponent, so they hold their values by the time Loaded
        /// runs; the parameterless constructor leaves them null.
        /// </summary>
        public MainDocStorLocControl(FBInstance FBInst, IDictionary<string, string> dic,
        int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            this.dic = dic;
            this.CurrentIISVersion = CurrentIISVersion;
            this.selectedFBFile = selectedFBFile;
            this.FBInst = FBInst;
            InitializeComponent();
            // The year comes from the clock when the page is constructed.
            Copyright.Text = string.Format("Copyright {0}, JalneVan Solutions, Inc.", DateTime.Now.Year);
        }

        /// <summary>
        /// The site name is appended to the default location on the first visit. A location stored
        /// by Next is what the user chose, so going back and forward keeps "C:\Docs\Site" as it is.
        /// </summary>
        private void MainDocStorLocControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Requires a "SiteName" entry when no location is stored yet; without it the indexer
            // throws KeyNotFoundException.
            if (dic.ContainsKey("DocumentStorageLocation"))
            {
                this.txtLocation.Text = dic["DocumentStorageLocation"];
            }
            else
            {
                this.txtLocation.Text = "C:\\JalneVan\\JalnevanDocs" + "\\" + dic["SiteName"];
            }
            // Focus plus a zero-length selection at the end of the text puts the caret after the
            // suggested folder, so the user can extend it directly.
            this.txtLocation.Focus();
            this.txtLocation.Select(txtLocation.Text.Length, 0);
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            // The entry is removed and then added to replace it, because Add alone throws
            // ArgumentException when an earlier visit already stored the key.
            if (dic.ContainsKey("DocumentStorageLocation"))
            {
                dic.Remove("DocumentStorageLocation");
            }
            dic.Add("DocumentStorageLocation", txtLocation.Text);
            try
            {
                // The Uri constructor and GetFullPath throw for text that is not an absolute URI
                // or not a valid path, so the catch block shows the error and the page stays put;
                // for example, "Docs" fails the Uri step while "C:\Docs" passes. The new entry in
                // dic is kept either way.
                Uri uriResult = new Uri(dic["DocumentStorageLocation"]);
                String fullPath = System.IO.Path.GetFullPath(dic["DocumentStorageLocation"]);
                Boolean isRooted = System.IO.Path.IsPathRooted(dic["DocumentStorageLocation"]);
                grdMainDocStorLocControl.Children.Clear();
                grdMainDocStorLocControl.Children.Add(new FinalCheckControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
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
                grdMainDocStorLocControl.Children.Clear();
                grdMainDocStorLocControl.Children.Add(new SecurityLevelConfigControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnLocation_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // A new dialog starts with no selected path, so cancelling leaves SelectedPath
                // empty and the typed location untouched.
                System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog();
                dialog.ShowDialog();
                if (!string.IsNullOrEmpty(dialog.SelectedPath))
                {
                    txtLocation.Text = dialog.SelectedPath;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void txtLocation_TextChanged(object sender, TextChangedEventArgs e)
        {
            try
            {
                // Next is usable only when the text is non-empty, but whitespace alone still
                // enables it.
                if (txtLocation.Text.Length > 0)
                {
                    btnNext.IsEnabled = true;
                }
                else
                {
                    btnNext.IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }
    }
}
