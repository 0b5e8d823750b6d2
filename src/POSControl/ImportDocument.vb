Namespace POSMySQL.POSControl

    Public Class ImportDocument

        ''' <summary>
        ''' Receive documents are stored under this DocumentTypeID. Both the duplicate check and the
        ''' insert of a new Document row use it.
        ''' </summary>
        Public Const ReceiveDocumentTypeID As Integer = 39

        'นำเข้าใบรับสินค้าจากไฟล์ข้อความ UTF-8: หนึ่งบรรทัดต่อสินค้า คั่นด้วย Tab ตามลำดับ
        'po_no, po_date, invoice_no, invoice_date, vendor_code, vendor_name, material_code, qty, price (วันที่แบบ yyyy-MM-dd)
        'สร้างเอกสารรับสินค้า (DocumentTypeID 39) หนึ่งใบต่อ invoice และบันทึกผลของแต่ละ invoice ลง log_receivedocument ภายใต้ BatchNumber
        'doc_status: 2 สำเร็จ, 11 ไม่พบรหัสสินค้า, 22 ไม่พบรหัสผู้จัดจำหน่าย, 33 invoice นี้รับเข้าแล้ว
        Public Shared Sub AutoCreateReceiveOrderFromTextFile(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal BatchNumber As String, ByVal TableName As String, _
                                                             ByVal FilePath As String, ByVal FileName As String, ByVal ShopID As Integer, ByVal StaffID As Integer, ByVal ValidateVendor As Boolean)
            ' Parsing uses the invariant culture, so a price such as "25.50" reads the same
            ' whatever the server's regional settings are.
            Dim cultureInvariant = CultureInfo.InvariantCulture
            ' Every line is parsed before any row is written, so one unreadable line throws before
            ' the database is touched at all.
            Dim lineValues As New List(Of Object())
            Dim lineNo As Integer = 0
            For Each strLine As String In File.ReadAllLines(FilePath, Encoding.UTF8)
                lineNo += 1
                ' Blank lines are skipped but still counted, so the line number in an error
                ' message matches the file's own numbering.
                If strLine.Trim = "" Then Continue For
                Dim fields() As String = strLine.Split(ControlChars.Tab)
                Dim poDate, invoiceDate As Date
                Dim qty, price As Decimal
                ' A line is rejected if it has fewer than nine fields, if a date is not exactly
                ' yyyy-MM-dd, or if qty or price is not a number. Fields past the ninth are
                ' ignored. NumberStyles.Number allows a sign and thousands separators, so
                ' "1,000.5" reads as 1000.5.
                If fields.Length < 9 OrElse _
                   Not Date.TryParseExact(fields(1).Trim, "yyyy-MM-dd", cultureInvariant, DateTimeStyles.None, poDate) OrElse _
                   Not Date.TryParseExact(fields(3).Trim, "yyyy-MM-dd", cultureInvariant, DateTimeStyles.None, invoiceDate) OrElse _
                   Not Decimal.TryParse(fields(7).Trim, NumberStyles.Number, cultureInvariant, qty) OrElse _
                   Not Decimal.TryParse(fields(8).Trim, NumberStyles.Number, cultureInvariant, price) Then
                    Throw New FormatException("Line " & lineNo & " cannot be read: " & strLine)
                End If
                ' The order of these values must match @p0 to @p10 in the INSERT below: the batch,
                ' the file name, then the nine fields with dates and numbers already converted.
                lineValues.Add(New Object() {BatchNumber, FileName, fields(0).Trim, poDate, fields(2).Trim, invoiceDate, fields(4).Trim, fields(5).Trim, fields(6).Trim, qty, price})
            Next

            ' Each line becomes one row of the staging table TableName. The row is tagged with
            ' BatchNumber so that the later queries see only this upload.
            For Each values As Object() In lineValues
                Query(objCnn, "INSERT INTO " & TableName & " (batch_no, file_name, po_no, po_date, invoice_no, invoice_date, vendor_code, vendor_name, material_code, qty, price)" & _
                      " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)", values)
            Next
            ' Collapses the batch's staging rows into one log row per invoice, with amount set to
            ' the sum of qty × price. For example, lines of 10 × 25.50 and 5 × 40 give 455. Header
            ' fields that differ between lines of one invoice take their minimum.
            Query(objCnn, "INSERT INTO log_receivedocument (batch_no, po_no, po_date, invoice_no, invoice_date, vendor_code, vendor_name, amount)" & _
                  " SELECT batch_no, MIN(po_no), MIN(po_date), invoice_no, MIN(invoice_date), MIN(vendor_code), MIN(vendor_name), SUM(qty * price)" & _
                  " FROM " & TableName & " WHERE batch_no=@p0 GROUP BY batch_no, invoice_no", BatchNumber)

            ' Invoices are handled by PO date, then by invoice number, and this order decides the
            ' order in which new document numbers are given.
            Dim dtInvoice As DataTable = Query(objCnn, "SELECT invoice_no, vendor_code FROM log_receivedocument WHERE batch_no=@p0 ORDER BY po_date, invoice_no", BatchNumber)
            For Each drInvoice As DataRow In dtInvoice.Rows
                Dim invoiceNo As String = drInvoice("invoice_no")
                Dim docStatus As Integer
                ' This stays DBNull for an invoice that fails, so its log row gets a null
                ' documentid.
                Dim documentID As Object = DBNull.Value
                ' The checks run in order and the first hit wins. An invoice already received for
                ' this shop gets 33 with its existing DocumentID, even if its vendor or materials
                ' are now unknown. Next comes an unknown vendor (22, only when ValidateVendor is
                ' set). Last comes any line whose material code has no Materials row (11).
                Dim dtDocument As DataTable = Query(objCnn, "SELECT DocumentID FROM Document WHERE DocumentTypeID=@p0 AND ShopID=@p1 AND InvoiceNo=@p2", ReceiveDocumentTypeID, ShopID, invoiceNo)
                If dtDocument.Rows.Count > 0 Then
                    docStatus = 33
                    documentID = dtDocument.Rows(0)("DocumentID")
                ElseIf ValidateVendor AndAlso Query(objCnn, "SELECT VendorCode FROM Vendors WHERE VendorCode=@p0", drInvoice("vendor_code")).Rows.Count = 0 Then
                    docStatus = 22
                ElseIf Query(objCnn, "SELECT s.material_code FROM " & TableName & " s LEFT JOIN Materials m ON m.MaterialCode=s.material_code" & _
                             " WHERE s.batch_no=@p0 AND s.invoice_no=@p1 AND m.MaterialCode IS NULL", BatchNumber, invoiceNo).Rows.Count > 0 Then
                    docStatus = 11
                Else
                    docStatus = 2
                    ' Today's year and month pick the numbering series. For example, with
                    ' documents 1 and 2 already in this type, shop and month, the next one gets 3;
                    ' the first document of a new month gets 1.
                    Dim today As Date = Date.Today
                    'เลขที่เอกสารถัดไปของประเภทเอกสาร ร้าน ปีและเดือนนี้ ตามที่ GetDocumentNumber นับ
                    Query(objCnn, "INSERT INTO Document (ShopID, DocumentTypeID, DocumentNumber, DocumentYear, DocumentMonth, DocumentDate, StaffID, VendorCode, InvoiceNo)" & _
                          " SELECT @p0, @p1, IFNULL(MAX(DocumentNumber), 0) + 1, @p2, @p3, @p4, @p5, @p6, @p7 FROM Document" & _
                          " WHERE DocumentTypeID=@p1 AND ShopID=@p0 AND DocumentYear=@p2 AND DocumentMonth=@p3", _
                          ShopID, ReceiveDocumentTypeID, today.Year, today.Month, today, StaffID, drInvoice("vendor_code"), invoiceNo)
                    ' MySQL keeps LAST_INSERT_ID per connection, so this reads the id of the
                    ' Document row just inserted on objCnn. That is why every statement here
                    ' shares one connection.
                    documentID = Query(objCnn, "SELECT LAST_INSERT_ID()").Rows(0)(0)
                    ' Copies every staging line of this invoice in this batch as a detail row of
                    ' the new document.
                    Query(objCnn, "INSERT INTO DocDetail (DocumentID, ShopID, MaterialCode, Qty, Price) SELECT @p0, @p1, material_code, qty, price FROM " & TableName & _
                          " WHERE batch_no=@p2 AND invoice_no=@p3", documentID, ShopID, BatchNumber, invoiceNo)
                End If
                ' This runs for every invoice, whether it succeeds or fails, so each log row of
                ' the batch ends with a status. Rows with status 2 or 33 also get a document id.
                Query(objCnn, "UPDATE log_receivedocument SET doc_status=@p0, documentid=@p1, documentshopid=@p2 WHERE batch_no=@p3 AND invoice_no=@p4", _
                      docStatus, documentID, ShopID, BatchNumber, invoiceNo)
            Next
        End Sub

        'รัน SQL โดยส่งค่าเป็นพารามิเตอร์ @p0, @p1, ... ตามลำดับ
        Private Shared Function Query(ByVal objCnn As MySqlConnection, ByVal strSQL As String, ByVal ParamArray values() As Object) As DataTable
            ' INSERT and UPDATE statements also go through ExecuteReader here, and their callers
            ' ignore the returned table.
            Dim dtResult As New DataTable
            Using objCmd As New MySqlCommand(strSQL, objCnn)
                ' Each value binds to @p plus its position, so the SQL must name them @p0, @p1 and
                ' so on in the order the values are passed.
                For i As Integer = 0 To values.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Using objReader As MySqlDataReader = objCmd.ExecuteReader()
                    dtResult.Load(objReader)
                End Using
            End Using
            Return dtResult
        End Function

    End Class

End Namespace
