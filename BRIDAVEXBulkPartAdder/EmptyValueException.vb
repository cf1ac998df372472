''' <summary>
''' Exception that takes a single name string and passes it unchanged to the
''' CADTeam.Common.MultiLangException base constructor.
''' </summary>
Public Class EmptyValueException
	Inherits CADTeam.Common.MultiLangException

	Public Sub New(name As String)
		MyBase.New(name)
	End Sub
End Class
