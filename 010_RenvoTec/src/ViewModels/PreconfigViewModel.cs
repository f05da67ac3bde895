/*
 * Holds the bindable list of preconfigurations, which starts as an empty collection rather than
 * null.
 */
using System.Collections.ObjectModel;

using RenvoTec.Models;


namespace RenvoTec.ViewModels
{
    public class PreconfigViewModel
    {
        public ObservableCollection<Preconfig> Preconfigs { get; set; } = new ObservableCollection<Preconfig>();
    }
}
