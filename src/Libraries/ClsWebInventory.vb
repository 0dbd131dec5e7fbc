Imports System.Collections.Generic
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace ClsWebInventory

    ''' <summary>
    ''' Shop_Data holds one row as InventoryDefault reads it, with ShopID from column 0 and ShopName
    ''' from column 1 of its query.
    ''' </summary>
    Public Class Shop_Data
        Public Property ShopID As Integer
        Public Property ShopName As String
    End Class

    ''' <summary>
    ''' Both methods run their command on objCnn, which the caller must already have opened, and
    ''' neither method opens or closes it.
    ''' </summary>
    Public Class Shops
        ' Releases the documents of this type that the staff holds open.
        Public Shared Sub ClearCurrentStaffAccessDocument(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, _
                                                          ByVal staffID As Integer, ByVal documentTypeID As Integer)
            ' The delete matches on both staff and type, so deleting zero rows is no error and
            ' repeating the call is harmless.
            Dim cmd As New MySqlCommand("DELETE FROM currentaccessdocument WHERE StaffID = @StaffID AND DocumentTypeID = @DocumentTypeID", objCnn)
            cmd.Parameters.AddWithValue("@StaffID", staffID)
            cmd.Parameters.AddWithValue("@DocumentTypeID", documentTypeID)
            cmd.ExecuteNonQuery()
        End Sub

        ' Fills shopList with the inventories that the staff role may use.
        Public Shared Sub InventoryDefault(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffRoleID As Integer, _
                                           ByVal shopList As List(Of Shop_Data), ByRef resultText As String)
            ' Because of the inner join, a shop is listed only if the role has a
            ' staffroleinventory row for it, and sorting by ShopID keeps the order stable; a shop
            ' linked twice to the role appears twice.
            Dim cmd As New MySqlCommand("SELECT s.ShopID, s.ShopName FROM shop_data s INNER JOIN staffroleinventory r ON r.ShopID = s.ShopID " & _
                                        "WHERE r.StaffRoleID = @StaffRoleID ORDER BY s.ShopID", objCnn)
            cmd.Parameters.AddWithValue("@StaffRoleID", staffRoleID)
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' New rows are appended after any rows already in shopList, and GetString
                    ' throws if ShopName is NULL.
                    shopList.Add(New Shop_Data With {.ShopID = reader.GetInt32(0), .ShopName = reader.GetString(1)})
                End While
            End Using
        End Sub
    End Class

End Namespace
