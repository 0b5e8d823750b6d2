Imports System.Text
Imports System.Data
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports System.Globalization
Imports System.IO
Imports System.Web

Partial Public Class Inventory_ImportReceiveFromOrder
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both fields live for one request: Page_Load opens the connection, BtnUpload_Click and the
    ''' shared helpers it calls query through it, and Page_Unload closes it.
    ''' </summary>
    Private objDB As New CDBUtil
    Private objCnn As New MySqlConnection


    ''' <summary>
    ''' Runs on every request, postbacks included, and writes an empty eleven-column result table
    ''' into resultdata. On an upload postback the click handler runs after this and replaces the
    ''' markup with a twelve-column table.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objCnn = objDB.EstablishConnection()
        Dim str As New StringBuilder
        str.Append(" <table class=""adminlist"" cellspacing=""1"">")
        str.Append("<thead>")

        str.Append("<tr>")
        str.Append("<th nowrap=""nowrap"" style=""width: 2%; height: 25px;"">")
        str.Append("#")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width:5%;"">#RECEIVE NO.")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width:5%;"">PO NO.")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width:5%;"">INVOICE NO.")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">INVOICE DATE")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">VENDOR CODE")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">VENDOR NAME")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">AMOUNT")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">STATUS")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">#RECEIVE NO.(POS)")
        str.Append("</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">PRINT (POS)")
        str.Append("</th>")


        str.Append("</tr>")

        str.Append("</thead>")
        str.Append("<tbody>")

        str.Append("<tfoot>")
        str.Append("<tr style=""height:25px;"">")
        ' The span of 11 matches the eleven header cells above, so the empty footer row covers the
        ' full table width.
        str.Append("<td colspan=""11"">")
        str.Append("<div class=""pagination""><h3>")
        str.Append("</h3></div>")
        str.Append("</td>")
        str.Append("</tr>")
        str.Append(" </tfoot>")
        str.Append("</table>")


        Me.resultdata.InnerHtml = str.ToString
    End Sub

    ''' <summary>
    ''' Saves the uploaded file under App_Data and runs the import against it under a new batch
    ''' number. It then reads back the log rows for that batch and renders one table row per
    ''' document. Any exception raised along the way is turned into a browser alert by the Catch
    ''' block.
    ''' </summary>
    Protected Sub BtnUpload_Click(sender As Object, e As EventArgs) Handles BtnUpload.Click
        Try

            If FileUpload1.HasFile Then

                Dim fileName As String = Path.GetFileName(FileUpload1.PostedFile.FileName)
                ' Prefixing a fresh GUID gives each upload its own file name, so two users sending
                ' the same file name do not overwrite each other.
                Dim filePath As String = Server.MapPath("~/App_Data/" & CLRUtility.Utilitys.GenerateGUID.ToString & "_" & fileName)

                If File.Exists(filePath) Then
                    System.IO.File.Delete(filePath)
                    FileUpload1.SaveAs(filePath)
                Else
                    FileUpload1.SaveAs(filePath)
                End If

                Dim tableName As String = ""
                Dim batchnumber As String = ""

                ' CInt on a query-string value that is not numeric throws, and the Catch at the
                ' end reports it as an import error.
                Dim invenid As Integer = CInt(Request.QueryString("InvenID"))
                Dim staffID As Integer = CInt(Request.QueryString("StaffID"))


                ' A new GUID per upload links this run's log rows together. It is used both in the
                ' batch_no filter below and in every detail link.
                batchnumber = CLRUtility.Utilitys.GenerateGUID.ToString
                tableName = "dummymaterialforcratedocument"
                Dim dt As DataTable
                Dim SQLExp As String = ""
                Dim ObjParam As String = ""

                ' Each value is URL-encoded before it is joined, so the string can be appended to
                ' any popup URL below without breaking its query string.
                ObjParam = "&LangID=" & HttpUtility.UrlEncode(Request.QueryString("LangID")) & "&StaffID=" & HttpUtility.UrlEncode(Request.QueryString("StaffID")) & "&StaffRoleID=" & HttpUtility.UrlEncode(Request.QueryString("StaffRoleID")) & "&InvenID=" & HttpUtility.UrlEncode(Request.QueryString("InvenID"))

                ' The listing below reads log_receivedocument rows whose batch_no equals the batch
                ' number passed here. It therefore shows only documents recorded under this call.
                ImportDocument.AutoCreateReceiveOrderFromTextFile(objDB, objCnn, batchnumber, tableName, filePath, fileName, invenid, staffID, Me.ckb_validate_vendor.Checked)

                Dim str As New StringBuilder
                str.Append(" <table class=""adminlist"" cellspacing=""1"">")
                str.Append("<thead>")

                str.Append("<tr>")
                str.Append("<th nowrap=""nowrap"" style=""width: 2%; height: 25px;"">")
                str.Append("#")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width:5%;"">#RECEIVE NO.")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width:5%;"">PO NO.")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width:5%;"">INVOICE NO.")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">INVOICE DATE")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">VENDOR CODE")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">VENDOR NAME")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">AMOUNT")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">STATUS")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">#RECEIVE NO.(POS)")
                str.Append("</th>")
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">PRINT (POS)")
                str.Append("</th>")
                ' This extra LOG column makes twelve columns, which is why the footer below spans
                ' 12 instead of the 11 used in Page_Load.
                str.Append("<th nowrap=""nowrap"" style=""width: 5%;"">LOG")
                str.Append("</th>")

                str.Append("</tr>")
                str.Append("</thead>")
                str.Append("<tbody>")

                ' Only the server-generated GUID is placed into the SQL text. Rows come back
                ' ordered by po_date, so the running number in the first cell follows that order.
                SQLExp = "SELECT * FROM  log_receivedocument  where batch_no='" & batchnumber & "' order by po_date"
                dt = objDB.List(SQLExp, objCnn)

                Dim bg As String
                bg = "#fff;"


                ' With no log rows for the batch, the result is just the header and the empty
                ' footer.
                If dt.Rows.Count > 0 Then
                    For rowi As Integer = 0 To dt.Rows.Count - 1
                        Dim doc_no As String = ""
                        str.Append("<tr>")
                        ' The running number is one-based: the first row (rowi 0) shows "1.".
                        str.Append(" <td style=""text-align:center;background-color:" & bg & """>" & (rowi + 1) & ".</td>")

                        Dim href As String

                        ' The link is encoded in three layers. Query values are URL-encoded, the
                        ' whole URL is escaped for the single-quoted JavaScript string, and the
                        ' script is attribute-encoded on the next line for the onClick attribute.
                        ' Each layer guards a different parser.
                        href = "window.open('" & HttpUtility.JavaScriptStringEncode("ImportReceiveFromOrderDetail.aspx?tablename=" + tableName + "&batchnumber=" + batchnumber + "&invoicenumber=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("invoice_no"))) & "&DocumentTypeID=39" & ObjParam) & "','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
                        ' The link text is the row's po_date value. ValueText turns a DBNull into
                        ' an empty string before HTML encoding.
                        str.Append(" <td style=""text-align:left;background-color:" & bg & """><a href=""#"" onClick=""" & HttpUtility.HtmlAttributeEncode(href) & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("po_date"))) & "</a></td>")

                        str.Append(" <td style=""text-align:left;background-color:" & bg & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("po_no"))) & "</td>")
                        str.Append(" <td style=""text-align:left;background-color:" & bg & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("invoice_no"))) & "</td>")
                        str.Append(" <td style=""text-align:left;background-color:" & bg & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("invoice_date"))) & "</td>")
                        str.Append(" <td style=""text-align:left;background-color:" & bg & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("vendor_code"))) & "</td>")
                        str.Append(" <td style=""text-align:left;background-color:" & bg & """>" & HttpUtility.HtmlEncode(ValueText(dt.Rows(rowi).Item("vendor_name"))) & "</td>")
                        ' The amount is formatted with thousands separators and two decimals, so
                        ' 1234.5 renders as "1,234.50".
                        str.Append(" <td style=""text-align:right;background-color:" & bg & """>" & Format(dt.Rows(rowi).Item("amount"), "#,##0.00") & "</td>")

                        ' A null status is shown the same way as a failed import. Four cells are
                        ' still written so the row keeps all twelve columns.
                        If IsDBNull(dt.Rows(rowi).Item("doc_status")) Then
                            str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">Fail.</td>")
                            str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                            str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                            str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;""></td>")
                        Else
                            Dim hrefPrinter As String = ""
                            ' The status column is compared as an Object against numbers through
                            ' late binding. A status other than 2, 11, 22 or 33 appends none of
                            ' the last four cells.
                            If dt.Rows(rowi).Item("doc_status") = 2 Then ''Success
                                str.Append(" <td style=""text-align:center;background-color:#fff;"">success.</td>")
                                ' Passing the row's non-zero documentid sends GetDocumentNumber
                                ' down its existing-document branch. YearType 0 keeps the stored
                                ' year with no offset.
                                doc_no = GetDocumentNumber(objDB, objCnn, invenid, ImportDocument.ReceiveDocumentTypeID, CInt(dt.Rows(rowi).Item("documentid")), 1, 0)
                                str.Append(" <td style=""text-align:center;background-color:#fff;"">" & HttpUtility.HtmlEncode(doc_no) & " </td>")
                                ' selInvID receives documentshopid, the same value as
                                ' DocumentShopID.
                                hrefPrinter = "window.open('" & HttpUtility.JavaScriptStringEncode("Report/CRReportReceiveOrder.aspx?DocumentID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentid"))) & "&DocumentShopID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentshopid"))) & "&selInvID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentshopid"))) & "&DocumentTypeID=39" & ObjParam) & "','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
                                str.Append(" <td style=""text-align:center;background-color:#fff;""><a href=""#"" onClick=""" & HttpUtility.HtmlAttributeEncode(hrefPrinter) & """><img src=""../images/icon/print.png""></a></td>")
                                str.Append(" <td style=""text-align:center;background-color:#fff;""></td>")
                            ElseIf dt.Rows(rowi).Item("doc_status") = 11 Then ''Fail
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">Fail.</td>")
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                                ' Statuses 11 and 22 render identical failure cells and differ
                                ' only in the message in the LOG column.
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">ไม่พบรหัสสินค้าในระบบ.</td>")
                            ElseIf dt.Rows(rowi).Item("doc_status") = 22 Then ''Fail
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">Fail.</td>")
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">-</td>")
                                str.Append(" <td style=""text-align:center;background-color:#B60808;color:#fff;"">ไม่พบรหัสผู้จัดจำหน่ายในระบบ.</td>")
                            ElseIf dt.Rows(rowi).Item("doc_status") = 33 Then ''dupplicate
                                ' A duplicate row still carries a documentid, so the number of the
                                ' already-received document is looked up and a print link to it is
                                ' offered.
                                doc_no = GetDocumentNumber(objDB, objCnn, invenid, ImportDocument.ReceiveDocumentTypeID, CInt(dt.Rows(rowi).Item("documentid")), 1, 0)

                                str.Append(" <td style=""text-align:center;background-color:#FCD209;color:#000;"">Dupplicate</td>")
                                str.Append(" <td style=""text-align:center;background-color:#FCD209;color:#000;"">" & HttpUtility.HtmlEncode(doc_no) & "</td>")
                                hrefPrinter = "window.open('" & HttpUtility.JavaScriptStringEncode("Report/CRReportReceiveOrder.aspx?DocumentID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentid"))) & "&DocumentShopID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentshopid"))) & "&selInvID=" & HttpUtility.UrlEncode(ValueText(dt.Rows(rowi).Item("documentshopid"))) & "&DocumentTypeID=39" & ObjParam) & "','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
                                str.Append(" <td style=""text-align:center;background-color:#FCD209;color:#000;""><a href=""#"" onClick=""" & HttpUtility.HtmlAttributeEncode(hrefPrinter) & """><img src=""../images/icon/print.png""></a></td>")
                                str.Append(" <td style=""text-align:center;background-color:#FCD209;color:#000;"">ตรวจสอบพบเลขที่ Invoice นี้มีการรับเข้าระบบเรียบร้อยแล้ว</td>")
                            End If
                        End If
                        str.Append("</tr>")
                    Next
                End If
                str.Append("<tfoot>")
                str.Append("<tr style=""height:25px;"">")
                str.Append("<td colspan=""12"">")
                str.Append("<div class=""pagination""><h3>")
                str.Append("</h3></div>")
                str.Append("</td>")
                str.Append("</tr>")
                str.Append(" </tfoot>")
                str.Append("</table>")

                Me.resultdata.InnerHtml = str.ToString

            Else
                ' Reached when the postback carried no file. The page keeps the table that
                ' Page_Load wrote.
                ClientScript.RegisterStartupScript(Me.GetType, "myalert", "alert('ไม่พบไฟล์ที่ต้องการ Import Data');", True)
            End If
        Catch ex As Exception
            ' Apostrophes are stripped from the message and the rest is JavaScript-escaped, so the
            ' alert's single-quoted string stays intact.
            ClientScript.RegisterStartupScript(Me.GetType, "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File ตรวจสอบไฟล์ที่ใช้ในการ Import อีกครั้ง" & HttpUtility.JavaScriptStringEncode(ex.Message.Replace("'", "")) & "');", True)
        End Try
    End Sub

    ''' <summary>
    ''' Turns Nothing or DBNull into an empty string, so cell values can always be passed to
    ''' HtmlEncode and UrlEncode.
    ''' </summary>
    Private Shared Function ValueText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return CStr(value)
    End Function

    ''' <summary>
    ''' Builds a display number as type header + two-digit month + year + "/" + six digits. With
    ''' DocumentID 0 it predicts the next number for the current month. Otherwise it rebuilds the
    ''' number of the stored document. Both branches read the header from the first row returned by
    ''' GetDocumentType.
    ''' </summary>
    Private Shared Function GetDocumentNumber(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal ShopID As Integer, ByVal DocumentTypeID As Integer, _
                                              ByVal DocumentID As Integer, ByVal LangID As Integer, ByVal YearType As Integer) As String
        Dim dtResult As DataTable
        Dim strSQL As String
        ' Numbers are kept offset by 1000000 so that Right(...,6) yields a zero-padded six-digit
        ' suffix. The default 1000001 gives "000001" when nothing is found.
        Dim IntDocNumber As Integer = 1000001
        Dim cultureInvariant = System.Globalization.CultureInfo.InvariantCulture
        Dim intCurYear As Integer
        Dim strCurMonth As String
        Dim strDocNumber As String
        Dim dtType As DataTable
        dtType = GetDocumentType(objDB, objCnn, ShopID, DocumentTypeID, LangID)
        'แสดงการตรวจสอบหมายเลขเอกสาร, กรณีเอกสารใหม่
        If DocumentID = 0 Then
            ' Looks for the highest number already used for this type and shop in the current year
            ' and month.
            strSQL = "SELECT MAX(DocumentNumber) AS MaxNumber FROM Document WHERE DocumentTypeID=" & DocumentTypeID.ToString & " AND ShopID=" & ShopID.ToString & " AND DocumentYear=" & Date.Now.ToString("yyyy", cultureInvariant) & " AND DocumentMonth=" & Date.Now.Month.ToString
            dtResult = objDB.List(strSQL, objCnn)
            'หาค่าหมายเลขเอกสาร
            If IsNumeric(dtResult.Rows(0).Item("MaxNumber")) = True Then
                ' If MaxNumber is 41, this gives 41 + 1 + 1000000 = 1000042, which becomes
                ' "000042". A null MAX fails IsNumeric and leaves the default.
                IntDocNumber = CInt(dtResult.Rows(0).Item("MaxNumber") + 1 + 1000000)
            End If
            'หาเดือน/ปี ปัจจุบัน
            intCurYear = CInt(Date.Now.ToString("yyyy", cultureInvariant))
            If YearType = 1 Then
                ' With YearType 1, 2024 becomes 2567. This branch keeps all four digits of the
                ' year.
                intCurYear = intCurYear + 543
            End If

            If dtResult.Rows.Count > 0 Then
                ' With a header H in March 2024 and MaxNumber 41, the result is "H032024/000042".
                ' The month comes from the server clock, not from a stored row.
                strDocNumber = (dtType.Rows(0).Item("DocumentTypeHeader") + Date.Now.ToString("MM")) + intCurYear.ToString + "/" + Right(IntDocNumber.ToString, 6)
            Else

                strDocNumber = ""
            End If

            'แสดงการตรวจสอบหมายเลขเอกสาร, กรณีเอกสารเดิม
        Else
            ' For a stored document, year, month and date are taken from its own row rather than
            ' from today.
            dtResult = objDB.List("SELECT DocumentNumber AS MaxNumber,DocumentYear,DocumentMonth,DocumentDate " & _
                                 " FROM Document WHERE DocumentID=" & DocumentID.ToString & " AND ShopID=" & ShopID.ToString, objCnn)
            If dtResult.Rows.Count > 0 Then

                'หาค่าหมายเลขเอกสาร
                If IsNumeric(dtResult.Rows(0).Item("MaxNumber")) = True Then
                    ' There is no +1 here because the document already owns this number: a stored
                    ' 41 gives "000041".
                    IntDocNumber = CInt(dtResult.Rows(0).Item("MaxNumber") + 1000000)
                End If
                'หาเดือน/ปี ปัจจุบัน
                intCurYear = CInt(dtResult.Rows(0).Item("DocumentYear"))

                ' Months below 10 get a leading zero, so month 3 is written as "03".
                If dtResult.Rows(0).Item("DocumentMonth") < 10 Then
                    strCurMonth = "0" + dtResult.Rows(0).Item("DocumentMonth").ToString
                Else
                    strCurMonth = dtResult.Rows(0).Item("DocumentMonth").ToString
                End If

                If YearType = 1 Then
                    intCurYear = intCurYear + 543
                End If

                ' For types 7, 24 and 30 the six-digit suffix is the day of DocumentDate, so the
                ' 15th gives "000015". In both cases only the last two year digits are kept, so
                ' 2024 gives "24" and 2567 gives "67".
                Select Case DocumentTypeID
                    Case 7, 24, 30
                        Dim datDocDate As Date = CDate(dtResult.Rows(0).Item("DocumentDate"))
                        IntDocNumber = datDocDate.Day + 1000000
                        strDocNumber = dtType.Rows(0).Item("DocumentTypeHeader") + strCurMonth + Microsoft.VisualBasic.Right(intCurYear.ToString, 2) + "/" + Microsoft.VisualBasic.Right(IntDocNumber.ToString, 6)
                    Case Else
                        strDocNumber = dtType.Rows(0).Item("DocumentTypeHeader") + strCurMonth + Microsoft.VisualBasic.Right(intCurYear.ToString, 2) + "/" + Microsoft.VisualBasic.Right(IntDocNumber.ToString, 6)
                End Select


            Else
                ' An unknown DocumentID and ShopID pair yields an empty number, which the caller
                ' prints as is.
                strDocNumber = ""
            End If

        End If
        Return strDocNumber
    End Function
    ''' <summary>
    ''' Adds a filter only for each argument greater than zero, so passing 0 drops that condition
    ''' and widens the result.
    ''' </summary>
    Private Shared Function GetDocumentType(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal ShopID As Integer, ByVal DocumentTypeID As Integer, _
                                            ByVal LangID As Integer) As DataTable
        Dim strsql As String
        Dim WhereExp As String = ""

        If ((DocumentTypeID > 0) And (IsNumeric(DocumentTypeID) = True)) Then
            WhereExp = WhereExp + " AND DocumentTypeID=" + DocumentTypeID.ToString
        End If

        If ((LangID > 0) And (IsNumeric(LangID) = True)) Then
            WhereExp = WhereExp + " AND LangID=" + LangID.ToString
        End If
        If ((ShopID > 0) And (IsNumeric(ShopID) = True)) Then
            WhereExp = WhereExp + " AND ShopID=" + ShopID.ToString
        End If

        ' "WHERE 0=0" lets every optional clause begin with AND, whether or not any clauses are
        ' added.
        strsql = "SELECT * FROM DocumentType WHERE 0=0 " & WhereExp & " ORDER BY DocumentTypeName"

        Return objDB.List(strsql, objCnn)

    End Function
    ''' <summary>
    ''' Closes the connection opened in Page_Load after the page has finished rendering, so helpers
    ''' must not be called on it after this point.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload

        objCnn.Close()

    End Sub

End Class
