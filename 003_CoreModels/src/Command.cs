/*
 * Carries a named command with an untyped Collection payload and a DataSet for results; a new
 * instance starts with the Fill command type and null Collection and Results.
 */
using System;
using System.Data;
using Core.Models.Enums;
using CommandType = Core.Models.Enums.CommandType;
using Core.Models;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Command
	{
		public String Name { get; set; }
		public String Type { get; set; }
		public Object Collection { get; set; }
		/// <summary>
		/// CommandType resolves to Core.Models.Enums.CommandType through the alias above, not to
		/// System.Data.CommandType, which the System.Data import would otherwise make ambiguous.
		/// </summary>
		public CommandType CommandType { get; set; }
		public DataSet Results { get; set; }

		public Command()
			: base()
		{
			this.Name = String.Empty;
			this.Type = String.Empty;
			this.Collection = null;
			this.CommandType = Core.Models.Enums.CommandType.Fill;
			this.Results = null;
		}
	}
}
