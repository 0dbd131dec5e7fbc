Imports System.Linq
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' Requests the page from the host that start.sh starts, on the rows of testdata.sql.
Public Class SummaryPrefinishDocumentTests
    ''' <summary>
    ''' The query string fixes shop 901, staff 2, role 2 and inventory 1, and each test appends its
    ''' own DocumentID, load and LangID.
    ''' </summary>
    Private Const PageUrl As String = "http://127.0.0.1:8080/summaryprefinishdocument.aspx?DocumentShopID=901&StaffID=2&StaffRoleID=2&InvenID=1"

    Private Shared Function GetPage(ByVal query As String) As String
        ' UTF8 decoding is needed for the Thai texts of ThaiTextsForLangID2 to compare equal.
        Using client As New WebClient With {.Encoding = Encoding.UTF8}
            ' DownloadString throws WebException on an error status, and
            ' NonNumericDocumentIDIsAnError relies on that.
            Return client.DownloadString(PageUrl & query)
        End Using
    End Function

    ' The inner HTML of each cell that the page writes into tr2.
    Private Shared Function ReportCells(ByVal page As String) As String()
        ' The match is non-greedy with Singleline so the report can span lines; if the page has no
        ' tr2 span, Groups(1).Value is empty and no cells are returned.
        Dim report As String = Regex.Match(page, "<span id=""tr2"">(.*?)</span>", RegexOptions.Singleline).Groups(1).Value
        ' Without Singleline, a cell whose content spans lines is not matched.
        Return Regex.Matches(report, "<td[^>]*>(.*?)</td>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub SummaryListsTheStandardMaterialsOfEachPrefinishedMaterial()
        Dim page As String = GetPage("&DocumentID=9001&load=4&LangID=1")

        Assert.Contains("<span id=""lbHeader"">Summary Materail.</span>", page)
        ' The expected cells are a bold header per prefinished material followed by five cells per
        ' raw material: number, code, name, amount to three decimals and unit. Numbering continues
        ' across groups (3 follows 2), and names arrive HTML-encoded.
        Assert.Equal(New String() { _
            "<b>&nbsp; Curry paste : PF-901A</b>", _
            "1", "RM-901-1", "Chili", "1.000", "kg", _
            "2", "RM-901-2", "Garlic", "2.000", "kg", _
            "<b>&nbsp; Sauce &amp; Dip : PF-901B</b>", _
            "3", "RM-901-2", "Garlic", "4.500", "kg", _
            "4", "RM-901-3", "Salt &lt;fine&gt;", "0.375", "bag"}, ReportCells(page))
    End Sub

    <Fact>
    Public Sub ThaiTextsForLangID2()
        Dim page As String = GetPage("&DocumentID=9001&load=4&LangID=2")

        Assert.Contains("<span id=""lbHeader"">วัตถุดิบที่ใช้ในการแปรรูปสินค้า</span>", page)
        Assert.Contains("<span id=""lh5"">ลำดับ</span>", page)
        Assert.Contains("<span id=""lh6"">รหัสวัตถุดิบ</span>", page)
        Assert.Contains("<span id=""lh7"">ชื่อวัตถุดิบ</span>", page)
        Assert.Contains("<span id=""lh9"">ปริมาณมาตรฐาน</span>", page)
        ' The 22 cells are 2 headers plus 4 rows of 5 cells, the same rows as in the LangID 1
        ' test.
        Assert.Equal(22, ReportCells(page).Length)
    End Sub

    <Fact>
    Public Sub WithoutLoad4OnlyTheHeaderAndTheDocumentIDs()
        Dim page As String = GetPage("&DocumentID=9001&LangID=1")

        Assert.Contains("<span id=""lh5"">No.</span>", page)
        Assert.Contains("<span id=""lh9"">Standard Amount</span>", page)
        Assert.Contains("id=""hdfDocumentID"" name=""hdfDocumentID"" value=""9001""", page)
        Assert.Contains("id=""hdfDocumentShopID"" name=""hdfDocumentShopID"" value=""901""", page)
        ' Without load=4, tr2 stays empty although both hidden ids are written.
        Assert.Empty(ReportCells(page))
    End Sub

    <Fact>
    Public Sub UnknownDocumentShowsNoRows()
        Dim page As String = GetPage("&DocumentID=9999&load=4&LangID=1")

        Assert.Contains("<span id=""lbHeader"">Summary Materail.</span>", page)
        ' For an unknown document, the hidden DocumentID shows 0 rather than the requested 9999.
        Assert.Contains("id=""hdfDocumentID"" name=""hdfDocumentID"" value=""0""", page)
        Assert.Empty(ReportCells(page))
    End Sub

    <Fact>
    Public Sub NonNumericDocumentIDIsAnError()
        Dim ex As WebException = Assert.Throws(Of WebException)(Function() GetPage("&DocumentID=abc&load=4&LangID=1"))
        ' The error surfaces as the response's HTTP 500 status.
        Assert.Equal(HttpStatusCode.InternalServerError, CType(ex.Response, HttpWebResponse).StatusCode)
    End Sub
End Class
