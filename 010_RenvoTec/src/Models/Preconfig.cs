/*
 * A selectable, titled preconfiguration; ImportObjects is not initialised and may be null.
 */
using System.Collections.Generic;

namespace RenvoTec.Models
{

    public class Preconfig
    {
        public bool IsSelected { get; set; }
        public string Title { get; set; }
        public List<ImportObject> ImportObjects { get; set; }
    }
}
