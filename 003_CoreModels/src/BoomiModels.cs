/*
 * Holds a list of twelve object type names, filled in by the constructor and replaceable through
 * the setter.
 */
using System.Collections.Generic;

namespace Core.Models {
    public class BoomiModels {
        public List<string> Types { get; set; }

        public BoomiModels() {
            Types = new List<string> {"CheckFile","Document","Documents","Eform","Eforms","EformData","EformDatas","File","Files","Move_RoutedItem",
            "RoutedItem","Project"};
        }
    }
}
