Imports System.Configuration
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl

    Public Class CDBUtil
        ' An open connection to the database that the connection string "POSMySQL" of web.config names.
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POSMySQL").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function
    End Class

    Public Class FormatClass
        Public Property MaterialQtyFormat As String = ""
    End Class

    Public Class UtilityFunction
        ' Fills the formats of this language from the table formatparam.
        Public Sub FormatParam(ByVal formatObject As FormatClass, ByVal langID As Integer, ByVal objCnn As MySqlConnection)
            Dim cmd As New MySqlCommand("SELECT MaterialQtyFormat FROM formatparam WHERE LangID = @LangID", objCnn)
            cmd.Parameters.AddWithValue("@LangID", langID)
            formatObject.MaterialQtyFormat = CStr(cmd.ExecuteScalar())
        End Sub
    End Class

End Namespace
