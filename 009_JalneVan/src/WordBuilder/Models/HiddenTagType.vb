' Lists the two kinds of hidden tag: condition and expression.
Namespace WordBuilder.Models

	Public Enum HiddenTagType
		[CONDITION]
		[EXPRESSION]
	End Enum
End Namespace
