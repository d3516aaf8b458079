Imports System.Xml

''' <summary>
''' Reads and writes the sections, child texts and attributes of the .isplay XML file.
''' </summary>
Public Class XMLutil

    ''' <summary>
    ''' The child element called name, created and appended when there is none.
    ''' </summary>
    Public Shared Function GetSectionElement(ByVal parent As XmlElement, ByVal name As String) As XmlElement
        Dim section As XmlElement = parent.Item(name)
        If section Is Nothing Then
            section = parent.OwnerDocument.CreateElement(name)
            parent.AppendChild(section)
        End If
        Return section
    End Function

    ''' <summary>
    ''' The text of the child element called name, or sDefault when there is none.
    ''' </summary>
    Public Shared Function GetNodeText(ByVal parent As XmlElement, ByVal name As String, ByVal sDefault As String) As String
        Dim node As XmlElement = parent.Item(name)
        If node Is Nothing Then Return sDefault
        Return node.InnerText
    End Function

    Public Shared Sub SetNodeText(ByVal parent As XmlElement, ByVal name As String, ByVal text As String)
        GetSectionElement(parent, name).InnerText = text
    End Sub

    ''' <summary>
    ''' The attribute converted to the type of oDefault, or oDefault when it is missing or does not
    ''' convert.
    ''' </summary>
    Public Shared Function GetValue(Of T)(ByVal elem As XmlElement, ByVal attribute As String, ByVal oDefault As T) As T
        If Not elem.HasAttribute(attribute) Then Return oDefault
        Try
            Return CType(Convert.ChangeType(elem.GetAttribute(attribute), GetType(T)), T)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function

End Class
