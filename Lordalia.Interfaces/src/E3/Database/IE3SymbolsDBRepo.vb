Namespace E3.Database
''' <summary>
''' Adds no members, so a symbols repository offers only the IE3DBBase queries.
''' </summary>
Public Interface IE3SymbolsDBRepo
	Inherits IE3DBBase

End Interface
End Namespace
