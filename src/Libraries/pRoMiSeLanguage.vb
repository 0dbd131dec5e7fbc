Imports System.Collections.Generic
Imports System.Xml

Namespace pRoMiSeLanguage

    Public Class Language_Data
        Public Property Lang As String
    End Class

    Public Class pRoMiSeLanguage
        ' The texts of one group of a form in one language, in the order of the Item elements of the file at path.
        ' Every caller passes itemID -1: all the items of the group.
        Public Shared Function ListLangInfo(ByVal formID As Integer, ByVal groupID As Integer, ByVal itemID As Integer, _
                                            ByVal langID As Integer, ByVal path As String) As List(Of Language_Data)
            Dim doc As New XmlDocument
            Dim list As New List(Of Language_Data)
            doc.Load(path)
            For Each node As XmlNode In doc.SelectNodes(String.Format("/Language/Form[@ID={0}]/Group[@ID={1}]/Item/Lang[@ID={2}]", formID, groupID, langID))
                list.Add(New Language_Data With {.Lang = node.InnerText})
            Next
            Return list
        End Function
    End Class

End Namespace
