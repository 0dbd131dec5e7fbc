Imports Microsoft.VisualBasic
Imports System.Globalization
Imports System.Web.UI

Imports System.Text
Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Imports pRoMiSeLanguage

Imports POSMySQL.POSControl.CDBUtil
Imports POSMySQL.POSControl.FormatClass
Imports POSMySQL.POSControl.UtilityFunction
Imports MySql.Data.MySqlClient
Imports ClsWebInventory

Imports POSInventoryPOROModule
Imports POSInventoryPOROModule.PrefinishDocument_Data
Imports POSInventoryPOROModule.PrefinishStandardMaterial_Data
Imports POSInventoryPOROModule.POSInventoryPOROModule


Partial Class Inventory_SummaryPrefinishDocument
    Inherits Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Declarations..."
#Region "Control declaration..."
#End Region

#Region "Variables declaration..."
    ''' <summary>
    ''' objDB opens objCnn in Page_Load and Page_Unload closes it; every database call made during
    ''' the request shares this one connection.
    ''' </summary>
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySqlConnection
    ''' <summary>
    ''' docData is filled by LoadNewDocument and then passed to MaterialAmountCompareStandard, so
    ''' the summary always describes the document loaded in the same request.
    ''' </summary>
    Dim docData As POSInventoryPOROModule.PrefinishDocument_Data
    Dim objInv As POSInventoryPOROModule.POSInventoryPOROModule
    Dim xUtilsFunc As New POSMySQL.POSControl.UtilityFunction
    Dim formatObject As New POSMySQL.POSControl.FormatClass
    Dim InvC As CultureInfo
    Dim ListLangData As New List(Of pRoMiSeLanguage.Language_Data)


    ''' <summary>
    ''' Page_Load overwrites InvId with the InvenID query value; when it equals 1 the page treats
    ''' itself as head office (headHQOrBranch 0), otherwise as a branch (1).
    ''' </summary>
    Private InvId As Integer = 1
    Private toInvID As Integer = 0
    ''' <summary>
    ''' langID, staffID and staffRoleID keep these defaults of 2 unless the query string supplies a
    ''' numeric value for them.
    ''' </summary>
    Private langID As Integer = 2
    Private staffID As Integer = 2
    Private staffRoleID As Integer = 2
    Private pms_url As String = ""

    Private msgSave As String = ""
    Private msgApprove As String = ""
    Private msgCancel As String = ""
    Private msgDelete As String = ""

    ''' <summary>
    ''' DocumentTypeID 12 is the document type handed to ClearCurrentStaffAccessDocument.
    ''' </summary>
    Private DocumentTypeID As Integer = 12
    Private headHQOrBranch As Integer = 0

    ''' <summary>
    ''' resultText is passed ByRef into the shop, document and material calls to collect their
    ''' messages.
    ''' </summary>
    Private resultText As String = ""
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Me.Context.Profile
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return (Context.ApplicationInstance)
        End Get
    End Property

#End Region

#End Region

#Region "Mainprocess..."
    Protected Sub Page_Load(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Me.Load


        Try

            ' The connection has to be open before SetLanguage, FormatParam and the inventory
            ' module constructor, since all of them work with objCnn.
            objCnn = objDB.EstablishConnection
            ' An ID changes only when its parameter is present and numeric; for example LangID=abc
            ' leaves langID at 2.
            If Request.QueryString("LangID") IsNot Nothing And IsNumeric(Request.QueryString("LangID")) = True Then langID = CType(Request.QueryString("LangID"), Integer)
            If Request.QueryString("StaffID") IsNot Nothing And IsNumeric(Request.QueryString("StaffID")) = True Then staffID = CType(Request.QueryString("StaffID"), Integer)
            If Request.QueryString("StaffRoleID") IsNot Nothing And IsNumeric(Request.QueryString("StaffRoleID")) = True Then staffRoleID = CType(Request.QueryString("StaffRoleID"), Integer)
            ' pms_url gathers the request parameters; InvenID is appended as the raw query text,
            ' not as the parsed InvId.
            pms_url = "&LangID=" & langID & "&StaffID=" & staffID & "&StaffRoleID=" & staffRoleID & "&InvenID=" & Request.QueryString("InvenID")


            Dim ShopList As New List(Of Shop_Data)

            ClsWebInventory.Shops.ClearCurrentStaffAccessDocument(objDB, objCnn, 0, DocumentTypeID)
            ClsWebInventory.Shops.InventoryDefault(objDB, objCnn, staffRoleID, ShopList, resultText)

            InvId = Request.QueryString("InvenID")   ' default
            ' The query text is compared as a number here, so both "1" and "01" select head
            ' office.
            If Request.QueryString("InvenID") = 1 Then
                headHQOrBranch = 0
            Else : headHQOrBranch = 1

            End If

            pms_url = pms_url & "&headHQOrBranch=" & headHQOrBranch

            ' formatObject must be filled by FormatParam before any rows are rendered, because
            ' ShowReport_compareStandardcost reads MaterialQtyFormat from it.
            SetLanguage()
            xUtilsFunc.FormatParam(formatObject, langID, objCnn)


            ' Amounts are formatted with en-US, so the decimal separator stays the same whatever
            ' the server culture or the chosen langID.
            InvC = New System.Globalization.CultureInfo("en-US")

            docData = New POSInventoryPOROModule.PrefinishDocument_Data
            ' The module is built only after staffID, InvId and langID have their final values,
            ' since the constructor takes them.
            objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)

            ' Bind data
            If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), 0, 0, resultText) = True Then
                ' The document comes from the DocumentShopID and DocumentID query values with old
                ' IDs of 0; only load=4 renders the comparison table, and any other value leaves
                ' it unfilled.
                Dim strLoad = Request.QueryString("load")

                If strLoad = "4" Then
                    'bind data summary
                    MaterialAmountCompareStandard()
                End If

            Else
                ' Not Found doc

            End If

        Catch ex As Exception
            ' Rethrowing with a bare Throw keeps the original stack trace for the page's error
            ' handling.
            Throw
        End Try

    End Sub
#End Region

#Region "Language Process.."
    Sub SetLanguage()

        Try
            ' Label texts are read from Resources\Language02.xml under the application's physical
            ' root.
            Dim FormName As String = "Language02.xml"
            Dim path As String = Request.PhysicalApplicationPath

            path += "\Resources\"
            path += FormName

            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10015, 1, -1, langID, path)
            ' This second call replaces the list from the first, so the lh labels take their text
            ' from set 10016; the indexes used require that list to have at least five entries.
            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10016, 3, -1, langID, path)

            lh5.Text = ListLangData.Item(0).Lang
            lh6.Text = ListLangData.Item(1).Lang
            lh7.Text = ListLangData.Item(4).Lang
            lh9.Text = ListLangData.Item(3).Lang

            ' Only langID 2 gets the Thai heading; every other language shows the English one.
            If langID = 2 Then ' th
                lbHeader.Text = "วัตถุดิบที่ใช้ในการแปรรูปสินค้า"
            Else
                lbHeader.Text = "Summary Materail."
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Load New Document..."
    ''' <summary>
    ''' Loads the document into docData through the inventory module and returns that call's result;
    ''' in both branches the hidden fields receive whatever keys docData holds, so a failed load
    ''' still writes them.
    ''' </summary>
    Public Function LoadNewDocument(ByVal ShopID As Integer, _
                                         ByVal DocID As Integer, _
                                         ByVal oldShopID As Integer, _
                                         ByVal oldDocID As Integer, _
                                         ByRef resultText As String) As Boolean


        If objInv.PrefinishDocument_LoadPrefinishDocument(DocID, ShopID, oldDocID, oldShopID, docData, resultText) Then

            hdfDocumentID.Value = docData.PrefinishDocument.DocumentID
            hdfDocumentShopID.Value = docData.PrefinishDocument.DocumentShopID

            Return True
        Else

            hdfDocumentID.Value = docData.PrefinishDocument.DocumentID
            hdfDocumentShopID.Value = docData.PrefinishDocument.DocumentShopID

            Return False
        End If

    End Function

#End Region

#Region "summary Load check material..."

    ''' <summary>
    ''' Fetches the standard material list for the loaded docData (flags True and False) and hands
    ''' it straight to the comparison renderer.
    ''' </summary>
    Protected Sub MaterialAmountCompareStandard()
        Dim dtMaterial As New List(Of PrefinishStandardMaterial_Data)

        objInv.PrefinishDocument_StandardMaterialForPrefinishDocument(docData, True, False, _
                                                       dtMaterial, resultText)

        ShowReport_compareStandardcost(dtMaterial)

    End Sub

    ''' <summary>
    ''' Builds numbered rows that alternate row1 and row0, HTML-encoding each code, name and unit
    ''' and formatting the amount with MaterialQtyFormat in en-US.
    ''' </summary>
    Protected Sub ShowReport(ByVal dtMaterial As List(Of MaterialAmountPerInventory_Data))
        Dim RowClass As Integer = 0
        Dim content As New StringBuilder
        If dtMaterial.Count > 0 Then

            For i As Integer = 0 To dtMaterial.Count - 1

                If RowClass = 0 Then
                    content.Append("<tr class=""row1"">")
                    RowClass = 1
                Else
                    content.Append("<tr class=""row0"">")
                    RowClass = 0
                End If

                content.Append("<td style=""text-align:center;"">" & i + 1 & "</td>")

                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).MaterialCode.ToString) & "</td>")
                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).MaterialName) & "</td>")

                content.Append(" <td style=""text-align:left;"">" & _
                    dtMaterial(i).DisplayAmount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).UnitName.ToString) & "</td>")

                content.Append("</tr>")

            Next

        End If

    End Sub

    ''' <summary>
    ''' Emits a bold header row each time the prefinish material code differs from the previous
    ''' row's, so grouping depends on the list arriving ordered by that code. Header rows also flip
    ''' RowClass: for codes A, A, B the rows are header A row1, item 1 row0, item 2 row1, header B
    ''' row0, item 3 row1.
    ''' </summary>
    Protected Sub ShowReport_compareStandardcost(ByVal dtMaterial As List(Of PrefinishStandardMaterial_Data))
        Dim RowClass As Integer = 0
        Dim content As New StringBuilder
        Dim bookmarkrawmaterial As String = ""


        If dtMaterial.Count > 0 Then

            For i As Integer = 0 To dtMaterial.Count - 1

                If bookmarkrawmaterial <> dtMaterial(i).PrefinishMaterialData.MaterialCode Then
                    If RowClass = 0 Then
                        content.Append("<tr class=""row1"">")
                        RowClass = 1
                    Else
                        content.Append("<tr class=""row0"">")
                        RowClass = 0
                    End If
                    content.Append(" <td style=""text-align:left;"" colspan=""5""><b>&nbsp; " & Server.HtmlEncode(dtMaterial(i).PrefinishMaterialData.MaterialName.ToString) & " : " & Server.HtmlEncode(dtMaterial(i).PrefinishMaterialData.MaterialCode.ToString) & "</b></td>")
                    content.Append("</tr>")
                    bookmarkrawmaterial = dtMaterial(i).PrefinishMaterialData.MaterialCode
                End If

                If RowClass = 0 Then
                    content.Append("<tr class=""row1"">")
                    RowClass = 1
                Else
                    content.Append("<tr class=""row0"">")
                    RowClass = 0
                End If


                ' Numbering uses i + 1, so it counts items across all groups and skips header
                ' rows.
                content.Append("<td style=""text-align:center;"">" & i + 1 & "</td>")

                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).MaterialData.MaterialCode.ToString) & "</td>")
                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).MaterialData.MaterialName) & "</td>")

                ' The standard amount is shown next to the material's large unit name, not its
                ' base unit.
                content.Append(" <td style=""text-align:left;"">" & _
                    dtMaterial(i).StandardDisplayAmount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                content.Append(" <td style=""text-align:left;"">" & Server.HtmlEncode(dtMaterial(i).MaterialData.UnitLargeName.ToString) & "</td>")

                content.Append("</tr>")

            Next
            ' tr2 is set only when the list has rows; for an empty list it keeps whatever the page
            ' markup gave it.
            tr2.Text = content.ToString
        End If

    End Sub

#End Region

#Region "Close resources.."
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Closes the connection opened at the start of Page_Load once the page has finished
        ' rendering.
        objCnn.Close()

    End Sub

#End Region


End Class
