'Drives the page that host/start serves, over HTTP as a browser does; each test works in a shop of its own.
Public Class ImportReceiveFromOrderTests

    ''' <summary>
    ''' The shop number is appended at the end, so each test's requests touch only its own ShopID.
    ''' Staff 7 is the StaffID later checked on the created documents.
    ''' </summary>
    Private Const PageAddress As String = "http://127.0.0.1:8080/importreceivefromorder.aspx?StaffID=7&LangID=1&StaffRoleID=1&InvenID="
    Private Shared ReadOnly Client As New HttpClient()
    ''' <summary>
    ''' Reads the POSMySQL connection string from the site's web.config, four folders above the test
    ''' output. This way the tests query the same database the page writes to.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = XDocument.Load(IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/web.config")) _
        .Descendants("add").First(Function(x) x.@name = "POSMySQL").@connectionString

    <Fact>
    Public Sub OpeningThePageShowsTheFormAndAnEmptyTable()
        Dim html As String = Client.GetStringAsync(PageAddress & "1").Result
        Assert.Contains("name=""FileUpload1""", html)
        Assert.Contains("name=""ckb_validate_vendor""", html)
        Assert.Contains("name=""BtnUpload""", html)
        Assert.Contains("#RECEIVE NO.(POS)", html)
        ' An empty tbody followed directly by tfoot means the result table has no rows.
        Assert.Contains("<tbody><tfoot>", html)
    End Sub

    <Fact>
    Public Sub UploadWithoutAFileAlerts()
        ' Posts with no file part; the page must answer with its alert instead of importing
        ' anything.
        Assert.Contains("alert('ไม่พบไฟล์ที่ต้องการ Import Data')", Upload(NewShop(), Nothing, False))
    End Sub

    <Fact>
    Public Sub TwoInvoicesBecomeNumberedDocumentsThenShowAsDuplicates()
        Dim shop As Integer = NewShop()
        ' Three lines but only two invoices: INV-1 is 10 × 25.50 + 5 × 40 = 455, and INV-2 is 2 ×
        ' 180 = 360.
        Dim file As String = Line("PO-1", "INV-1", "TV1", "TM1", "10", "25.50") & Line("PO-1", "INV-1", "TV1", "TM2", "5", "40") & Line("PO-2", "INV-2", "TV2", "TM1", "2", "180")
        Dim html As String = Upload(shop, file, True)
        Assert.Equal(2, Regex.Matches(html, ">success.<").Count)
        Assert.Contains(">455.00<", html)
        ' The expected numbers are RO, then the month and two-digit year, a slash and six digits.
        ' In a fresh shop they start at 000001, with INV-1 before INV-2.
        Dim prefix As String = "RO" & Date.Now.ToString("MM") & Date.Now.ToString("yy") & "/"
        Assert.Equal({prefix & "000001", prefix & "000002"}, Numbers(html))
        ' Both documents carry StaffID 7 from the page address.
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM Document WHERE ShopID=@p0 AND DocumentTypeID=39 AND StaffID=7", shop)))
        ' The detail rows of INV-1 must add up to the same 455 that the result table shows.
        Assert.Equal(455D, CDec(Sql("SELECT SUM(d.Qty * d.Price) FROM DocDetail d JOIN Document h ON h.DocumentID=d.DocumentID WHERE h.ShopID=@p0 AND h.InvoiceNo=@p1", shop, "INV-1")))

        ' The same file again in the same shop: both invoices already exist. They must be reported
        ' as duplicates with their original numbers, and no document is added.
        html = Upload(shop, file, True)
        Assert.Equal(2, Regex.Matches(html, ">Dupplicate<").Count)
        Assert.Equal({prefix & "000001", prefix & "000002"}, Numbers(html))
        Assert.Equal(2L, DocumentCount(shop))
    End Sub

    <Fact>
    Public Sub AnUnknownMaterialFailsWithoutADocument()
        Dim shop As Integer = NewShop()
        ' One unknown material fails the whole invoice, including its valid TM1 line.
        Dim html As String = Upload(shop, Line("PO-1", "INV-1", "TV1", "TM1", "1", "1") & Line("PO-1", "INV-1", "TV1", "NO-SUCH-MATERIAL", "1", "1"), True)
        Assert.Contains("ไม่พบรหัสสินค้าในระบบ.", html)
        Assert.Equal(0L, DocumentCount(shop))
    End Sub

    <Fact>
    Public Sub AnUnknownVendorFailsOnlyWhenTheVendorIsValidated()
        Dim shop As Integer = NewShop()
        Dim html As String = Upload(shop, Line("PO-1", "INV-1", "NO-SUCH-VENDOR", "TM1", "1", "1"), True)
        Assert.Contains("ไม่พบรหัสผู้จัดจำหน่ายในระบบ.", html)
        Assert.Equal(0L, DocumentCount(shop))

        ' With the vendor box unchecked, the vendor lookup is skipped, so the same unknown vendor
        ' now passes.
        html = Upload(shop, Line("PO-1", "INV-1", "NO-SUCH-VENDOR", "TM1", "1", "1"), False)
        Assert.Contains(">success.<", html)
    End Sub

    <Fact>
    Public Sub AnUnreadableLineAlertsAndWritesNothing()
        Dim shop As Integer = NewShop()
        ' The first line is valid, but "one" is not a quantity. The whole import stops before any
        ' document is made, including the one for INV-1.
        Dim html As String = Upload(shop, Line("PO-1", "INV-1", "TV1", "TM1", "1", "1") & Line("PO-2", "INV-2", "TV1", "TM1", "one", "1"), True)
        Assert.Contains("alert('!เกิดข้อผิลพลาดในการ Import File", html)
        Assert.Equal(0L, DocumentCount(shop))
    End Sub

    'A shop of its own with the header of its receive documents, and the vendors and materials the tests name.
    Private Shared Function NewShop() As Integer
        ' A random shop number of 1000 or more lets each test work in a shop of its own; nothing
        ' is deleted afterwards.
        Dim shop As Integer = Random.Shared.Next(1000, Integer.MaxValue)
        ' Gives the shop its type-39 row with header RO, the prefix that the expected numbers
        ' start with.
        Sql("INSERT INTO DocumentType (DocumentTypeID, ShopID, LangID, DocumentTypeName, DocumentTypeHeader) VALUES (39, @p0, 1, @p1, @p2)", shop, "Receive Order", "RO")
        For Each code As String In {"TV1", "TV2"}
            ' INSERT IGNORE leaves existing rows alone, because these vendor and material codes
            ' are shared by every shop and test.
            Sql("INSERT IGNORE INTO Vendors (VendorCode, VendorName) VALUES (@p0, @p0)", code)
        Next
        For Each code As String In {"TM1", "TM2"}
            Sql("INSERT IGNORE INTO Materials (MaterialCode, MaterialName) VALUES (@p0, @p0)", code)
        Next
        Return shop
    End Function

    Private Shared Function Line(poNo As String, invoiceNo As String, vendorCode As String, materialCode As String, qty As String, price As String) As String
        ' Both dates are fixed. Each line ends in a line feed, so lines can be joined into one
        ' file.
        Return String.Join(ControlChars.Tab, poNo, "2026-12-01", invoiceNo, "2026-12-02", vendorCode, "ผู้จัดจำหน่าย", materialCode, qty, price) & vbLf
    End Function

    'Opens the page, then presses Upload with the file (none when Nothing) and the vendor box as given.
    Private Shared Function Upload(shop As Integer, fileText As String, validateVendor As Boolean) As String
        ' The GET supplies the hidden __VIEWSTATE and __EVENTVALIDATION values, which the postback
        ' sends back as a browser would.
        Dim page As String = Client.GetStringAsync(PageAddress & shop).Result
        Dim form As New MultipartFormDataContent()
        For Each hidden As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' Takes each hidden value from the input's id and value attributes in the page markup.
            form.Add(New StringContent(Regex.Match(page, "id=""" & hidden & """ value=""([^""]*)""").Groups(1).Value), hidden)
        Next
        ' Sending the button's name makes the page treat the post as a press of Upload.
        form.Add(New StringContent("Upload"), "BtnUpload")
        ' An unchecked checkbox sends nothing, as in a browser.
        If validateVendor Then form.Add(New StringContent("on"), "ckb_validate_vendor")
        ' Sent as receive.txt under the upload control's name and encoded as UTF-8, which is how
        ' the importer reads it.
        If fileText IsNot Nothing Then form.Add(New ByteArrayContent(Text.Encoding.UTF8.GetBytes(fileText)), "FileUpload1", "receive.txt")
        Return Client.PostAsync(PageAddress & shop, form).Result.Content.ReadAsStringAsync().Result
    End Function

    'The receive numbers that the result table shows, in its order.
    Private Shared Function Numbers(html As String) As String()
        ' Matches an RO number standing alone inside an element, with optional whitespace around
        ' it.
        Return Regex.Matches(html, ">\s*(RO\d{4}/\d{6})\s*<").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function DocumentCount(shop As Integer) As Long
        Return CLng(Sql("SELECT COUNT(*) FROM Document WHERE ShopID=@p0", shop))
    End Function

    Private Shared Function Sql(text As String, ParamArray values() As Object) As Object
        ' Opens a fresh connection for each statement. ExecuteScalar returns the first column of
        ' the first row.
        Using cnn As New MySqlConnection(ConnectionString), cmd As New MySqlCommand(text, cnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cnn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

End Class
