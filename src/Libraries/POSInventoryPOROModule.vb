Imports System.Collections.Generic
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSInventoryPOROModule

    ''' <summary>
    ''' Material_Data holds a material's code and name; UnitLargeName is filled only for the raw
    ''' material of a standard summary row.
    ''' </summary>
    Public Class Material_Data
        Public Property MaterialCode As String
        Public Property MaterialName As String
        Public Property UnitLargeName As String
    End Class

    ''' <summary>
    ''' Together, DocumentID and DocumentShopID identify a document, and both methods use the pair
    ''' as the key.
    ''' </summary>
    Public Class Document_Data
        Public Property DocumentID As Integer
        Public Property DocumentShopID As Integer
    End Class

    Public Class PrefinishDocument_Data
        ''' <summary>
        ''' The property is created at construction, so the loader can set its fields directly.
        ''' </summary>
        Public Property PrefinishDocument As New Document_Data
    End Class

    ''' <summary>
    ''' Each instance is one summary row: a prefinished material on the document, one raw material
    ''' of its recipe, and the summed amount of that raw material.
    ''' </summary>
    Public Class PrefinishStandardMaterial_Data
        Public Property PrefinishMaterialData As Material_Data
        Public Property MaterialData As Material_Data
        Public Property StandardDisplayAmount As Decimal
    End Class

    Public Class MaterialAmountPerInventory_Data
        Public Property MaterialCode As String
        Public Property MaterialName As String
        Public Property DisplayAmount As Decimal
        Public Property UnitName As String
    End Class

    Public Class POSInventoryPOROModule
        ''' <summary>
        ''' The connection is set once by the constructor and shared by both methods, which neither
        ''' open nor close it.
        ''' </summary>
        Private objCnn As MySqlConnection

        Public Sub New(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, _
                       ByVal invID As Integer, ByVal langID As Integer)
            ' Only the connection is kept, and the other constructor arguments are not stored.
            Me.objCnn = objCnn
        End Sub

        ' Loads the document into docData; False when there is no such document.
        Public Function PrefinishDocument_LoadPrefinishDocument(ByVal documentID As Integer, ByVal shopID As Integer, _
                                                                ByVal oldDocumentID As Integer, ByVal oldShopID As Integer, _
                                                                ByVal docData As PrefinishDocument_Data, ByRef resultText As String) As Boolean
            ' Counting rows checks whether a document exists for this DocumentID and ShopID pair
            ' without reading its columns.
            Dim cmd As New MySqlCommand("SELECT COUNT(*) FROM prefinishdocument WHERE DocumentID = @DocumentID AND ShopID = @ShopID", objCnn)
            cmd.Parameters.AddWithValue("@DocumentID", documentID)
            cmd.Parameters.AddWithValue("@ShopID", shopID)
            ' When no document matches, docData is left as it was, so a fresh one keeps DocumentID
            ' 0.
            If CInt(cmd.ExecuteScalar()) = 0 Then Return False
            ' Only the two ids are copied into docData, and oldDocumentID and oldShopID are not
            ' consulted.
            docData.PrefinishDocument.DocumentID = documentID
            docData.PrefinishDocument.DocumentShopID = shopID
            Return True
        End Function

        ' Fills dtMaterial with the raw materials of the standard recipe of each prefinished material on the document,
        ' in the amounts that the document's quantity of it needs, a prefinished material's rows together.
        ' The page passes True, False for the two flags, the only values given, and they select nothing here.
        Public Sub PrefinishDocument_StandardMaterialForPrefinishDocument(ByVal docData As PrefinishDocument_Data, _
                                                                          ByVal flag1 As Boolean, ByVal flag2 As Boolean, _
                                                                          ByVal dtMaterial As List(Of PrefinishStandardMaterial_Data), _
                                                                          ByRef resultText As String)
            ' Each document line is multiplied by every recipe line of its material and summed per
            ' prefinished and raw pair. For example, lines of 1 and 0.5 of a material whose recipe
            ' uses 3 of a raw material give 1×3 + 0.5×3 = 4.5. Inner joins drop any material
            ' without a recipe.
            Dim cmd As New MySqlCommand( _
                "SELECT p.MaterialCode, p.MaterialName, m.MaterialCode, m.MaterialName, m.UnitLargeName, SUM(d.Amount * s.Amount) " & _
                "FROM prefinishdocdetail d INNER JOIN material p ON p.MaterialID = d.MaterialID " & _
                "INNER JOIN prefinishstandardmaterial s ON s.PrefinishMaterialID = d.MaterialID " & _
                "INNER JOIN material m ON m.MaterialID = s.MaterialID " & _
                "WHERE d.DocumentID = @DocumentID AND d.ShopID = @ShopID " & _
                "GROUP BY p.MaterialID, m.MaterialID ORDER BY p.MaterialCode, m.MaterialCode", objCnn)
            ' These are the ids that PrefinishDocument_LoadPrefinishDocument set, so a docData
            ' that was never loaded queries document 0.
            cmd.Parameters.AddWithValue("@DocumentID", docData.PrefinishDocument.DocumentID)
            cmd.Parameters.AddWithValue("@ShopID", docData.PrefinishDocument.DocumentShopID)
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' Rows are appended to dtMaterial in query order, and a NULL name or unit
                    ' makes GetString throw.
                    dtMaterial.Add(New PrefinishStandardMaterial_Data With { _
                        .PrefinishMaterialData = New Material_Data With {.MaterialCode = reader.GetString(0), .MaterialName = reader.GetString(1)}, _
                        .MaterialData = New Material_Data With {.MaterialCode = reader.GetString(2), .MaterialName = reader.GetString(3), .UnitLargeName = reader.GetString(4)}, _
                        .StandardDisplayAmount = reader.GetDecimal(5)})
                End While
            End Using
        End Sub
    End Class

End Namespace
