/*
 * Recipient roles for a message, with Originator at 0 and To, CC and BCC after it.
 */
using System;

namespace Core.Models.Enums
{
	[Serializable]
	public class Mail
	{
		[Serializable]
		public enum RecipientType : int
		{
			Originator = 0,
			To = 1,
			CC = 2,
			BCC = 3
		} 
	}
}
