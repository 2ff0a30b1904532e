Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Data
Imports System.Text.RegularExpressions
Imports System.Web.Services

Partial Class Radiology_RadiologyResultStatus
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Helper shared by every instance method of the page for session checks, client script
    ''' injection, date parsing and logging; the Shared LoadAjax cannot reach it and builds its own.
    ''' </summary>
    Dim _genFun As New GenFunction
    ''' <summary>
    ''' Runs on every request: the session is checked and ChangeActive is queued before anything
    ''' else, then only the first load sets defaults and runs an initial search, while postbacks
    ''' just re-run DateFunction on the client.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFun.CheckSession()
        _genFun.RunScript(Me, "ChangeActive();", True)
        If Not Page.IsPostBack Then
            ' Both dates default to today in dd/MM/yyyy with the invariant culture, the same
            ' format FillRepeater parses them back with.
            txtFromDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            txtToDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Dim objBL As New RadiologyBLL
            Dim objDTO As RadiologyParameterDTO = objBL.GetRadiologyParameterSettings(Session("HoCode"), Session("OutletCode"))
            ' This must be set before FillRepeater is called, because FillRepeater's Finally reads
            ' it to decide whether to hide the order column; it persists across postbacks in the
            ' hidden field.
            hidOrderViewStatus.Value = objDTO.orderAcceptenceRequResultEntry

            FillRepeater()
        Else
            _genFun.RunScript(Me, "DateFunction();", True)
        End If
    End Sub

    ''' <summary>
    ''' Returns every filter to its starting state and searches again, so the list falls back to
    ''' today's date range with no other conditions.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As System.EventArgs) Handles btnClear.ServerClick
        txtBillNo.Value = ""
        txtPtNo.Value = ""
        txtFromDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        txtToDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        ' Re-enables the date inputs, since the date range is the filter that applies whenever no
        ' bill number is entered.
        txtFromDate.Disabled = False
        txtToDate.Disabled = False


        txtPtName.Value = ""
        txtPtAddress.Value = ""
        txtTest.Value = ""
        hdnTest.Value = ""
        txtProGroup.Value = ""
        hdnProGroup.Value = ""
        txtMobile.Value = ""
        txtOrderNo.Value = ""
        txtCategory.Value = ""
        hdncatcode.Value = ""
        txtAssignedDr.Value = ""
        hdnAssignedDr.Value = ""
        txtKeyword.Value = ""
        ' Index 0 is whatever option each select lists first in the markup.
        cmbStatus.SelectedIndex = 0
        cmbSearch.SelectedIndex = 0
        txtPtNo.Focus()
        FillRepeater()
    End Sub

    ''' <summary>
    ''' The pieces at odd indexes are replaced with the filter itself rather than the matched text,
    ''' so "ab" in "xAby" shows as x, red "ab", y, in the filter's casing.
    ''' </summary>
    Private Shared Function HighlightFilter(ByVal text As String, ByVal filter As String) As String
        ' Split keeps each match at an odd index; the text between is encoded, so a stored name shows as text.
        Return String.Concat(Regex.Split(text, "(" & Regex.Escape(filter) & ")", RegexOptions.IgnoreCase).Select(Function(part, i) If(i Mod 2 = 0, System.Web.HttpUtility.HtmlEncode(part), "<span style='color:red'>" & System.Web.HttpUtility.HtmlEncode(filter) & "</span>")))
    End Function

    ' A stored name as a script string in an attribute; "%" too, as a javascript: link decodes it.
    Private Shared Function ScriptText(ByVal value As Object) As String
        Return System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.JavaScriptStringEncode(value.ToString).Replace("%", "\u0025"))
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside the quoted SQL literal it is pasted
    ''' into: O'Neil becomes O''Neil; Nothing is passed back unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds a string of " AND ..." conditions from the filled-in fields and passes it, with the
    ''' session's outlet and head-office codes, to GetResultStatus, then binds the rows to the
    ''' repeater.
    ''' </summary>
    Private Sub FillRepeater()
        Try
            _genFun.CheckSession()


            Dim objBL As New RadiologyBLL

            Dim dtResult As DataTable
            Dim sbFilterQry As New System.Text.StringBuilder

            Dim FromDate, ToDate As DateTime
            ' cmbSearch sets the match mode for every text filter: AW contains (%x%), ED ends with
            ' (%x), EX equals, ST starts with (x%); for patient number 123 with ED the clause is
            ' PT_NO like '%123'.
            If txtPtNo.Value.Trim.Length > 0 Then
                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" and billmast.PT_NO like '%" & SqlText(txtPtNo.Value.Trim) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" and billmast.PT_NO like '%" & SqlText(txtPtNo.Value.Trim) & "' ")
                ElseIf cmbSearch.Value = "EX" Then

                    Dim objPtBll As New PatientBLL
                    ' The converted number is written back into the box so the user sees the exact
                    ' value that was searched for.
                    Dim patientNo As String = objPtBll.PatientNumberConvert(txtPtNo.Value.Trim)
                    txtPtNo.Value = patientNo

                    sbFilterQry.Append(" and billmast.PT_NO = '" & SqlText(txtPtNo.Value.Trim) & "' ")

                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" and billmast.PT_NO like '" & SqlText(txtPtNo.Value.Trim) & "%' ")
                End If
            End If
            If txtFromDate.Value.Trim.Length > 0 Then
                If _genFun.ConvertToDate(txtFromDate.Value.Trim, FromDate, "dd/MM/yyyy") = False Then
                    Throw New Exception("Invalid From Date Format")
                End If
            End If

            If txtToDate.Value.Trim.Length > 0 Then
                If _genFun.ConvertToDate(txtToDate.Value.Trim, ToDate, "dd/MM/yyyy") = False Then
                    Throw New Exception("Invalid To Date Format")
                End If
            End If
            ' Empty date boxes leave their variable at DateTime's default of 01/01/0001, so two
            ' empty boxes give a difference of 0 and pass, while a filled From with an empty To
            ' gives a negative difference and stops here.
            If DateDiff("s", FromDate, ToDate) < 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','From date cannot be greater than To date');", True)
                ' Leaving here still runs the Finally block, so the order column rule is applied
                ' even when no search is made.
                Exit Sub
            End If

            ' With a bill number entered no date condition is added, so the bill is found whatever
            ' its date.
            If txtBillNo.Value.Trim.Length > 0 Then


            Else
                If txtFromDate.Value.Trim.Length > 0 And txtToDate.Value.Trim.Length > 0 Then
                    ' The range covers From at midnight through To at 23:59:59, so 05/03/2024 to
                    ' 05/03/2024 includes every entry made on that day.
                    sbFilterQry.Append(" AND billdetl.bmd_date BETWEEN TO_DATE ('" & FromDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd/mm/yyyy') AND TO_DATE ('" & ToDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 23:59:59','dd/mm/yyyy hh24:mi:ss') ")
                Else
                    ' If either date is empty the range falls back to today only.
                    sbFilterQry.Append(" AND billdetl.bmd_date BETWEEN TO_DATE ('" & Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd/mm/yyyy') AND TO_DATE ('" & Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 23:59:59','dd/mm/yyyy hh24:mi:ss') ")
                End If


            End If
            If txtBillNo.Value.Trim.Length > 0 Then

                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" AND billmast.bm_no like '%" & SqlText(txtBillNo.Value.Trim) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" AND billmast.bm_no like '%" & SqlText(txtBillNo.Value.Trim) & "' ")
                ElseIf cmbSearch.Value = "EX" Then
                    sbFilterQry.Append(" AND billmast.bm_no = '" & SqlText(txtBillNo.Value.Trim) & "' ")
                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" AND billmast.bm_no like '" & SqlText(txtBillNo.Value.Trim) & "%' ")
                End If
            End If
            If txtPtName.Value.Trim.Length > 0 Then
                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" AND upper(billmast.PTC_NAME) like '%" & SqlText(txtPtName.Value.Trim.ToUpper) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" AND upper(billmast.PTC_NAME) like '%" & SqlText(txtPtName.Value.Trim.ToUpper) & "' ")
                ElseIf cmbSearch.Value = "EX" Then
                    sbFilterQry.Append(" AND upper(billmast.PTC_NAME) = '" & SqlText(txtPtName.Value.Trim.ToUpper) & "' ")
                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" AND upper(billmast.PTC_NAME) like '" & SqlText(txtPtName.Value.Trim.ToUpper) & "%' ")
                End If


            End If
            If txtPtAddress.Value.Trim.Length > 0 Then
                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" AND upper(billmast.BMC_LOADD1) like '%" & SqlText(txtPtAddress.Value.Trim.ToUpper) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" AND upper(billmast.BMC_LOADD1) like '%" & SqlText(txtPtAddress.Value.Trim.ToUpper) & "' ")
                ElseIf cmbSearch.Value = "EX" Then
                    sbFilterQry.Append(" AND upper(billmast.BMC_LOADD1) = '" & SqlText(txtPtAddress.Value.Trim.ToUpper) & "' ")
                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" AND upper(billmast.BMC_LOADD1) like '" & SqlText(txtPtAddress.Value.Trim.ToUpper) & "%' ")
                End If
            End If
            If txtMobile.Value.Trim.Length > 0 Then
                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" AND  billmast.BMC_MOBILENO like '%" & SqlText(txtMobile.Value.Trim) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" AND  billmast.BMC_MOBILENO like '%" & SqlText(txtMobile.Value.Trim) & "' ")
                ElseIf cmbSearch.Value = "EX" Then
                    sbFilterQry.Append(" AND billmast.BMC_MOBILENO = '" & SqlText(txtMobile.Value.Trim) & "' ")
                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" AND billmast.BMC_MOBILENO like '" & SqlText(txtMobile.Value.Trim) & "%' ")
                End If
            End If
            ' The visible text only tells whether a test was chosen; the filter uses the code held
            ' in the hidden field, and the progroup, category and assigned doctor filters below
            ' work the same way.
            If txtTest.Value.Trim.Length > 0 Then
                sbFilterQry.Append("AND prodescription.pd_code='" & SqlText(hdnTest.Value.Trim) & "'")
            End If
            If txtOrderNo.Value.Trim.Length > 0 Then
                sbFilterQry.Append("AND BDC_RADORDERNO like '%" & SqlText(txtOrderNo.Value.Trim) & "%' ")
            End If
            ' Only E, C and P add a flag condition; any other status value adds nothing, so rows
            ' of every status are returned.
            If cmbStatus.Value = "E" Then
                sbFilterQry.Append("AND SCAN_ENTERED='Y' ")
            ElseIf cmbStatus.Value = "C" Then
                sbFilterQry.Append("AND SCAN_CHECKED='Y' ")
            ElseIf cmbStatus.Value = "P" Then
                sbFilterQry.Append("AND SCAN_PRINTED='Y' ")
            End If

            If txtProGroup.Value.Trim.Length > 0 Then
                sbFilterQry.AppendLine("AND progroup.PG_CODE='" & SqlText(hdnProGroup.Value.Trim) & "'")
            End If

            If txtCategory.Value.Trim.Length > 0 Then
                sbFilterQry.AppendLine("AND PROCATEGORY.PC_CODE='" & SqlText(hdncatcode.Value.Trim) & "'")
            End If

            If txtAssignedDr.Value.Trim.Length > 0 Then
                ' Keeps only detail rows whose serial, count and procedure code together appear
                ' among the studies assigned to the chosen doctor.
                sbFilterQry.AppendLine("  AND (billdetl.BMC_SLNO,billdetl.BMC_CNT ,billdetl.PD_CODE )  in (select  AssignStudy.BMC_SLNO,AssignStudy.BMC_CNT ,AssignStudy.PD_CODE from AssignStudy where DO_CODE ='" & SqlText(hdnAssignedDr.Value) & "' ) ")
            End If
            ' The keyword is searched in the upper-cased scan result text, so the match ignores
            ' case.
            If txtKeyword.Value.Trim <> "" Then
                If cmbSearch.Value = "AW" Then
                    sbFilterQry.Append(" AND upper(scanresult.scandata) like '%" & SqlText(txtKeyword.Value.Trim.ToUpper) & "%' ")
                ElseIf cmbSearch.Value = "ED" Then
                    sbFilterQry.Append(" AND upper(scanresult.scandata) like '%" & SqlText(txtKeyword.Value.Trim.ToUpper) & "' ")
                ElseIf cmbSearch.Value = "EX" Then
                    sbFilterQry.Append(" AND upper(scanresult.scandata) like '" & SqlText(txtKeyword.Value.Trim.ToUpper) & "%' ")
                ElseIf cmbSearch.Value = "ST" Then
                    sbFilterQry.Append(" AND upper(scanresult.scandata) like '" & SqlText(txtKeyword.Value.Trim.ToUpper) & "%' ")
                End If
            End If

            ' GetResultStatus receives outlet first and head office second, the reverse of the
            ' order used for GetRadiologyParameterSettings.
            dtResult = objBL.GetResultStatus(Session("OutletCode"), Session("HoCode"), sbFilterQry.ToString)

            If dtResult.Rows.Count > 0 Then
                RptBillDetails.DataSource = dtResult
                RptBillDetails.DataBind()
                ' SetDatatable is queued only when rows were bound.
                _genFun.RunScript(Me, "SetDatatable();", True)
            Else
                ' Binding an empty string gives the repeater no items, which clears the rows of
                ' any earlier search.
                RptBillDetails.DataSource = ""
                RptBillDetails.DataBind()
            End If
        Catch ex As Exception
            ' Any failure, including a bad date format thrown above, is logged with the method
            ' name and the request URL, and the user only sees a general error message.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFun.RunScript(Me, "ShowError('Error','Error on loading results ');", True)
        Finally
            'Hide Order Column when the visibility item is hide.
            If hidOrderViewStatus.Value.Trim = "N" Then
                ' Runs on every path through the method, including the early exit for a reversed
                ' date range and the error path.
                _genFun.RunScript(Me, "$('.HidOrder').hide();", True)
            End If
            'End Hide
        End Try
    End Sub


    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        FillRepeater()
    End Sub

    ''' <summary>
    ''' DBNull becomes a row of dashes; with AsDate "Y" the value is converted with CDate and
    ''' formatted day first, where "/" follows the current culture's date separator; any other value
    ''' is returned converted to String.
    ''' </summary>
    Public Function CheckNull(ByVal Data As Object, ByVal AsDate As Char) As String
        If IsDBNull(Data) Then
            Return "-------"
        Else
            If AsDate = "Y" Then
                Return CDate(Data).ToString("dd/MM/yyyy")
            Else
                Return Data
            End If
        End If
    End Function

    ''' <summary>
    ''' Page method that returns an HTML list for a lookup box: paramData "Type" picks the source
    ''' and "sFilter" holds the typed text used for highlighting each entry.
    ''' </summary>
    <WebMethod()>
    Public Shared Function LoadAjax(ByVal paramData As Dictionary(Of String, String)) As String
        Dim dtResult As DataTable
        Dim sbstring As New System.Text.StringBuilder
        Dim objBL As New RadiologyBLL

        Try
            ' A Type that matches no case leaves the builder empty, so an empty string is
            ' returned.
            Select Case paramData("Type")
                Case "Test"
                    dtResult = objBL.GetRadiologyProcedures(HttpContext.Current.Session("HoCode"), paramData("sFilter"))
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("<Ul>")
                    End If
                    For Each row As DataRow In dtResult.Rows
                        ' Each entry calls InsertProc with the description, passed through
                        ' ScriptText, and the code, which the page's script uses to fill the text
                        ' box and its hidden field.
                        sbstring.AppendLine("<li><a href=""javascript:InsertProc('" & ScriptText(row("PDC_DESC")) & "','" & row("pd_code") & "');"">" & HighlightFilter(row("PDC_DESC").ToString, paramData("sFilter")) & "</a></li>")
                    Next
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("</Ul>")
                    Else
                        sbstring.AppendLine("<Ul>")
                        sbstring.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a></li>")
                        sbstring.AppendLine("</Ul>")
                    End If
                Case "Progroup"
                    dtResult = objBL.GetRadiologyProgroup(HttpContext.Current.Session("HoCode"), paramData("sFilter"))
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("<Ul>")
                    End If
                    For Each row As DataRow In dtResult.Rows
                        sbstring.AppendLine("<li><a href="" javascript:InsertProGroup('" & ScriptText(row("PGC_DESC")) & "','" & row("PG_CODE") & "');""> " & HighlightFilter(row("PGC_DESC").ToString, paramData("sFilter")) & "</a></li>")
                    Next
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("</Ul>")
                    Else
                        sbstring.AppendLine("<Ul>")
                        sbstring.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a></li>")
                        sbstring.AppendLine("</Ul>")
                    End If
                Case "ProCategory"
                    ' Categories are fetched for the fixed type "R" and are not narrowed by
                    ' sFilter, which here only drives the highlighting.
                    dtResult = objBL.GetProcedureCategory("R")

                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("<Ul>")
                    End If
                    For Each row As DataRow In dtResult.Rows
                        sbstring.AppendLine("<li><a href="" javascript:InsertProCategory('" & ScriptText(row("PCC_DESC")) & "','" & row("PC_CODE") & "');""> " & HighlightFilter(row("PCC_DESC").ToString, paramData("sFilter")) & "</a></li>")
                    Next
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("</Ul>")
                    Else
                        sbstring.AppendLine("<Ul>")
                        sbstring.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a></li>")
                        sbstring.AppendLine("</Ul>")
                    End If
                Case "Radiologist"
                    ' The radiologist list also depends on the logged-in user's code, not only on
                    ' the head office and the typed text.
                    dtResult = objBL.GetMarkedRadiologists(HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("HoCode"), paramData("sFilter"))
                    If dtResult.Rows.Count > 0 Then
                        sbstring.AppendLine("<Ul>")
                        For Each row As DataRow In dtResult.Rows
                            ' This entry runs its script from onclick and keeps href at
                            ' javascript:void(0), unlike the other lookups, which put the call in
                            ' href.
                            sbstring.AppendLine("<li><a href='javascript:void(0)' onclick=""javascript:InsertRadiologist('" & ScriptText(row("DOC_NAME")) & "','" & row("do_Code") & "');"">" & HighlightFilter(row("DOC_NAME").ToString, paramData("sFilter")) & "</a></li>")
                        Next
                        sbstring.AppendLine("</Ul>")
                    Else
                        sbstring.AppendLine("<Ul>")
                        sbstring.AppendLine("<li><a><span style='color:red'>" & "No Data Found" & "</span></a></li>")
                        sbstring.AppendLine("</Ul>")
                    End If
            End Select
            Return sbstring.ToString
        Catch ex As Exception
            ' A new helper is created here because a Shared method cannot use the page's _genFun
            ' field.
            Dim _genFun = New GenFunction()
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' A missing "Type" or "sFilter" key also lands here, so the caller gets 0 instead of
            ' list markup after the failure is logged.
            Return 0
        End Try
    End Function


End Class
