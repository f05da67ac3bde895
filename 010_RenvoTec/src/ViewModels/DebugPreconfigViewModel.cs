/*
 * Fills the preconfiguration list with three fixed sample entries in place of loaded data. Only
 * the first carries import objects: three of type Project and three of type Group, so both kinds
 * are present. The other two leave ImportObjects null, and the second is the only unselected
 * entry.
 */
using RenvoTec.Models;
using System.Collections.Generic;

namespace RenvoTec.ViewModels
{
    public class DebugPreconfigViewModel : PreconfigViewModel
    {
        public DebugPreconfigViewModel()
        {
            // Only ID, Name and Type are set; ProjectID, DestinationID and Number keep their
            // default of zero.
            var importObject1 = new ImportObject()
            {
                ID = 91,
                Name = "Accounts Receivable",
                Type = ImportObjectType.Project
            };

            var importObject2 = new ImportObject()
            {
                ID = 92,
                Name = "GL Codes",
                Type = ImportObjectType.Project
            };

            var importObject3 = new ImportObject()
            {
                ID = 93,
                Name = "AR Invoices",
                Type = ImportObjectType.Project
            };

            var importObject4 = new ImportObject()
            {
                ID = 80,
                Name = "AR Admins",
                Type = ImportObjectType.Group
            };
            var importObject5 = new ImportObject()
            {
                ID = 81,
                Name = "AR Clerks",
                Type = ImportObjectType.Group
            };
            var importObject6 = new ImportObject()
            {
                ID = 82,
                Name = "AR Approvers",
                Type = ImportObjectType.Group
            };

            var preconfigFullInstall = new Preconfig()
            {
                IsSelected = true,
                Title = "Preconfig 1",
                ImportObjects = new List<ImportObject>() { importObject1, importObject2, importObject3, importObject4, importObject5, importObject6 }
            };

            // No ImportObjects list is assigned here or for the third entry, so code reading these
            // entries must allow for null.
            var preconfigAPKG = new Preconfig()
            {
                IsSelected = false,
                Title = "Preconfig 2"
            };

            var preconfigDTSX = new Preconfig()
            {
                IsSelected = true,
                Title = "Preconfig 3"
            };

            // Replaces the empty collection the base class creates, keeping the entries in the
            // order they are declared.
            Preconfigs = new System.Collections.ObjectModel.ObservableCollection<Preconfig>() { preconfigFullInstall, preconfigAPKG, preconfigDTSX };
        }
    }
}
