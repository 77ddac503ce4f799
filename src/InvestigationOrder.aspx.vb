Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports System.Text

Partial Class Billing_InvestigationOrder
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Lets a user filter investigation orders by date range, patient number and doctor, and shows
    ''' the matching orders in a grid. On first load, Page_Load fills the filters, either from
    ''' query-string values when the page is opened with from=Print or with today's date, and loads
    ''' the doctor list. It then queues a browser-side click on the search button, so the search
    ''' runs on the next postback. Search validates the filters, builds an SQL condition fragment
    ''' where each part begins with " AND ", passes it to LoadInvestigationOrders and binds a
    ''' de-duplicated result. The helper instance held in this field runs client scripts, checks the
    ''' session and parses dates for every method here.
    ''' </summary>
    Dim _genFunction As New GenFunction

    ''' <summary>
    ''' With empty text the script clears and hides the message box; otherwise it writes the text
    ''' into the box and, unless bAutoHide is False, fades the box out after 6000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String

        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then
                sScript += "$('#divMessage').delay(6000).fadeOut('slow');"

            End If
        End If

        ' The key joins the current time to the second with a random number, so several blocks
        ' registered in the same second still get distinct keys.
        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub

    Private Sub Search()
        Dim strCon As String = ""
        Dim resulttable As New DataTable
        Dim objBillingBll As New BillingBLL
        Dim criteria As New Cylaza.Mediware.CAS.Core.Criteria
        Dim HospitalSettingsDto As New HospitalSettingsDto
        Dim settings As New Cylaza.Mediware.CAS.Domain.SettingsBLL
        HospitalSettingsDto = settings.GetHospitalSettings()
        Dim strouput As New StringBuilder
        Try
            ' On each validation failure below, the grid container is hidden, focus moves to the
            ' field to correct, and the method exits without querying.
            _genFunction.RunScript(Me, "$('#divPrint').dialog('destroy');", False)
            _genFunction.RunScript(Me, "$('#DivRightCloseButton').show();", False)
            ' Checks run in this order: all four filters empty is rejected; one date without the
            ' other is rejected; both dates must parse as dd/MM/yyyy, and From must not be later
            ' than To. A doctor or patient number alone passes and adds no date condition.
            If txtFDate.Value = "" And txtTDate.Value = "" And cmbDoctor.Value = "" And txtPatNo.Value = "" Then
                _genFunction.RunScript(Me, "ShowError('Warning','Please select any search criteria');", False)
                _genFunction.RunScript(Me, "$('#SearchListGridDiv').hide();", True)
                txtFDate.Focus()
                Exit Sub
            ElseIf (txtFDate.Value.Trim.Length > 0 And txtTDate.Value.Trim.Length = 0) Then
                _genFunction.RunScript(Me, "ShowError('Warning','Please select to date');", False)
                _genFunction.RunScript(Me, "$('#SearchListGridDiv').hide();", True)
                txtTDate.Focus()
                Exit Sub
            ElseIf (txtFDate.Value.Trim.Length = 0 And txtTDate.Value.Trim.Length > 0) Then
                _genFunction.RunScript(Me, "ShowError('Warning','Please select From date');", False)
                _genFunction.RunScript(Me, "$('#SearchListGridDiv').hide();", True)
                txtFDate.Focus()
                Exit Sub
            ElseIf (txtFDate.Value.Trim.Length > 0 And txtTDate.Value.Trim.Length > 0) Then
                Dim FDateConverted As New DateTime
                Dim TDateConverted As New DateTime
                If _genFunction.ConvertToDate(txtFDate.Value, FDateConverted, "dd/MM/yyyy") And _genFunction.ConvertToDate(txtTDate.Value, TDateConverted, "dd/MM/yyyy") Then
                    If FDateConverted > TDateConverted Then
                        _genFunction.RunScript(Me, "ShowError('Warning','From date must be less than To date');", False)
                        _genFunction.RunScript(Me, "$('#SearchListGridDiv').hide();", True)
                        txtFDate.Focus()
                        Exit Sub
                    Else
                        ' The same date in both fields covers that day from 00:00:00 to 23:59:59,
                        ' so the whole To day is included. The ordered date is used, and PRD_DATE
                        ' is used when it is null. Invariant culture keeps the slash separators
                        ' whatever the server culture.
                        strCon += " AND NVL(PRD_ORDERED_DATE,PRD_DATE) BETWEEN TO_DATE ('" + FDateConverted.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " 00:00:00',  'dd/MM/yyyy hh24:mi:ss')  And TO_DATE ('" & TDateConverted.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " 23:59:59',  'dd/MM/yyyy hh24:mi:ss')  "
                    End If
                Else
                    _genFunction.RunScript(Me, "ShowError('Warning','Please select a valid date');", False)
                    _genFunction.RunScript(Me, "$('#SearchListGridDiv').hide();", True)
                    txtFDate.Focus()
                    Exit Sub
                End If
            End If

            If txtPatNo.Value.Trim.Length > 0 Then
                Dim objPatientBLL As New PatientBLL
                ' The typed number is normalised by PatientNumberConvert and written back to the
                ' field, so the user sees the form that was searched. Single quotes are doubled
                ' for the SQL literal.
                txtPatNo.Value = objPatientBLL.PatientNumberConvert(txtPatNo.Value.Trim)
                strCon += " AND PATPROCDREQMST.PT_NO= '" + txtPatNo.Value.Trim.Replace("'", "''") + "'  "
            End If

            If cmbDoctor.Value.Trim.Length > 0 Then
                strCon += " AND PATPROCDREQMST.DO_CODE = '" + cmbDoctor.Value.Trim.Replace("'", "''") + "' "
            End If
            resulttable = Nothing
            resulttable = objBillingBll.LoadInvestigationOrders(strCon)
            Dim dtResult As New DataTable
            Dim dv As DataView = New DataView(resulttable)
            ' With distinct set to True, only these eleven columns are kept, and rows that are
            ' equal in all of them collapse into one grid row.
            dtResult = dv.ToTable(True, "PRD_ORDERED_DATE", "PT_NO", "ptc_ptname", "PtAge", "ptc_desc", "sac_alias", "doc_name", "DO_CODE", "PtGender", "PRC_MHCODE", "FutureReq")
            If dtResult.Rows.Count = 0 Or IsNothing(dtResult) Then
                ' Binding an empty string leaves the grid with no rows.
                grdInvestigation.DataSource = ""
                grdInvestigation.DataBind()

            Else
                grdInvestigation.DataSource = dtResult
                grdInvestigation.DataBind()
                _genFunction.RunScript(Me, "scrolltbl();", False)

            End If
        Catch ex As Exception
            ' Any exception during validation, querying or binding clears the grid and shows a
            ' fixed error text rather than the exception details.
            grdInvestigation.DataSource = ""
            grdInvestigation.DataBind()
            _genFunction.RunScript(Me, "ShowError('Error','The investigation orders could not be loaded');", False)
            resulttable?.Dispose()
        End Try
    End Sub
    Private Sub FillCombo()
        Dim settings As New Cylaza.Mediware.CAS.Domain.SettingsBLL
        Dim objDoctorBLL As New DoctorBLL
        Dim objTableDoctor As DataTable
        ' This blank item goes in at index 0 after binding, so the doctor filter can stay empty,
        ' which Search treats as no doctor condition; btnClear_Click selects it by that index.
        Dim lt As New ListItem("", "")
        Dim condition As String = ""
        objTableDoctor = objDoctorBLL.GetDatatable("", "", "", "")
        cmbDoctor.DataSource = objTableDoctor
        cmbDoctor.DataTextField = "DocName"
        cmbDoctor.DataValueField = "DoCode"
        cmbDoctor.DataBind()
        cmbDoctor.Items.Insert(0, lt)
        objTableDoctor.Dispose()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFunction.CheckSession()
        If Not IsPostBack Then
            ' When returning with from=Print, the filters come from the FDATE, EDATE, PT_NO and
            ' DO_CODE values. The doctor list is filled inside the DO_CODE check, and the doctor
            ' value is set after FillCombo so that it matches a bound item.
            If Request("from") = "Print" Then
                If Request("FDATE") <> "" Then
                    txtFDate.Value = Request("FDATE")
                End If
                If Request("EDATE") <> "" Then
                    txtTDate.Value = Request("EDATE")
                End If
                If Request("PT_NO") <> "" Then
                    txtPatNo.Value = Request("PT_NO")
                End If
                If Not IsDBNull(Request("DO_CODE")) Then
                    If Request("DO_CODE") <> "" Then
                        FillCombo()
                        cmbDoctor.Value = Request("DO_CODE")

                    Else
                        FillCombo()
                    End If
                End If
            Else
                txtFDate.Value = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                txtTDate.Value = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                FillCombo()

            End If
            ' The browser-side click posts back and runs btnSearch_Click, so the first results
            ' appear on that postback rather than in this request.
            _genFunction.RunScript(Me, "$('#btnSearch').click();", True)

        End If
        ' These two client functions are queued on every request, postbacks included, not just on
        ' the first load.
        _genFunction.RunScript(Me, "scrolltbl();", True)
        _genFunction.RunScript(Me, "calender()", True)
    End Sub

    Protected Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Search()
    End Sub


    Protected Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Clearing resets the dates to today, selects the blank doctor item and empties the
        ' patient number, then searches at once, so the grid shows today's orders.
        txtFDate.Value = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        txtTDate.Value = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        cmbDoctor.SelectedIndex = 0
        txtPatNo.Value = ""
        Search()
        _genFunction.RunScript(Me, "scrolltbl();", True)
    End Sub

End Class
