/*
 * Enum whose member names are its only data, mixing capitalised names with lower-case ones such as
 * mail, sn and telephoneNumber. With no explicit values, members number from 0 in declared order.
 */
using System;

namespace Core.Models.Enums
{
	[Serializable]
	public enum ADProperties
	{
		CanonicalName,
		City,
		CN,
		Company,
		Country,
		Department,
		DisplayName,
		Division,
		EmailAddress,
		EmployeeID,
		EmployeeNumber,
		Enabled,
		Fax,
		GivenName,
		HomePhone,
		Initials,
		LockedOut,
		mail,
		mailNickname,
		Manager,
		MemberOf,
		MobilePhone,
		Name,
		Office,
		OfficePhone,
		Organization,
		OtherName,
		PasswordExpired,
		PostalCode,
		SamAccountName,
		sn,
		State,
		StreetAddress,
		Surname,
		telephoneNumber,
		Title
	}
}
