namespace Core.Models {

    /// <summary>
    /// Provides values of basic data.
    /// </summary>
    public class BaseData {
        /// <summary>
        /// Connection details and paths for the data layer.
        /// </summary>
        public string Connection { get; set; }

        /// <summary>
        /// Name of main folder created on the web server
        /// </summary>
        public string Name { get; set; }

        public string SourceURL { get; set; }

        public string FullURL { get; set; }

        /// <summary>
        /// File Path for Log File
        /// </summary>
        public string LogFile { get; set; }

        public string RelativeDocRoot { get; set; }

        /// <summary>
        /// this is webhelper app variable
        /// </summary>
        public string SessionID { get; set; }
        /// <summary>
        /// GUID, Local, IsOpen and IsReadOnly report the state of this data connection.
        /// </summary>
        public string GUID { get; set; }
        public bool Local { get; set; }
        public bool IsOpen { get; set; }
        public bool IsReadOnly { get; set; }
    }
}
