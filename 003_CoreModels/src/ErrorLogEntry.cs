/*
 * Holds one error log row: thread, level and logger names, an error number, the message, exception
 * and stack-trace text, the user, an error ID, the machine name and a session identifier. ErrorID
 * and SessionGuid are strings rather than Guid values. The constructor starts every string as
 * String.Empty and sets ErrorNumber and UserID to zero.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class ErrorLogEntry : IModelBase
	{
		public String Thread { get; set; }
		public String LogLevel { get; set; }
		public String Logger { get; set; }
		public Int32 ErrorNumber { get; set; }
		public String Message { get; set; }
		/// <summary>
		/// Exception holds text rather than an exception object, so the caller decides what part of
		/// an exception is stored here.
		/// </summary>
		public String Exception { get; set; }
		public String StackTrace { get; set; }
		public Int64 UserID { get; set; }
		public String UserName { get; set; }
		public String ErrorID { get; set; }
		public String MachineName { get; set; }
		public String SessionGuid { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		/// <summary>
		/// The shared members CustomSort, SyncFlag, ViewerContext, ExtendedProperties, TotalCount
		/// and ObjectType are not set here and keep their type defaults.
		/// </summary>
		public ErrorLogEntry()
			: base()
		{
			this.Thread = String.Empty;
			this.LogLevel = String.Empty;
			this.Logger = String.Empty;
			this.ErrorNumber = 0;
			this.Message = String.Empty;
			this.Exception = String.Empty;
			this.StackTrace = String.Empty;
			this.UserID = 0;
			this.UserName = String.Empty;
			this.ErrorID = String.Empty;
			this.MachineName = String.Empty;
			this.SessionGuid = String.Empty;
		}
	}
}
