' A text node whose value is written as an XML entity reference.
Imports System.Xml
Imports System.Xml.Linq

Class XEntity
	Inherits XText

	Public Sub New(s As String)
		MyBase.New(s)
	End Sub
	Public Overrides Sub WriteTo(writer As XmlWriter)
		writer.WriteEntityRef(Value)
	End Sub
End Class
