/*
 * Holds a project id and name with a list of key and key-visual value pairs, which starts null.
 */
using System.Collections.Generic;

namespace Core.Models {
	public class ProjectLinkData {
		public string ProjectName { get; set; }
		public long ProjectID { get; set; }
		public List<ProjectLinkKeyValue> ProjectLinkDataValues { get; set; }
	}

	public class ProjectLinkKeyValue {
		public string KeyValue { get; set; }
		public string KeyVisualValue { get; set; }
	}
}
