Imports System.Web.Services
Imports System.Web.HttpContext
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Reflection.MethodBase
Imports System.IO
Imports System.Data
Imports System.Globalization
Imports System.Data.SqlClient
Imports Cylaza.Mediware.CAS

Partial Class Dietary_DietaryCrBillCollection
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Web method the page script can call. It passes paramData("type") to
    ''' PatientBLL.PatientNumberConvert and returns the converted number. Any exception is logged
    ''' and turns into an empty string, including a missing "type" key, because the lookup sits
    ''' inside the Try.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function ConvertPtno(ByVal paramData As Dictionary(Of String, String)) As String

        Dim patid As String
        Dim Ptnoconvert As Domain.PatientBLL
        Ptnoconvert = New Domain.PatientBLL
        Try
            patid = Ptnoconvert.PatientNumberConvert(paramData("type"))

        Catch ex As Exception
            Dim objGen As New GenFunction
            ' Each log entry in this class has the same form: the running method's name, the
            ' exception message and the raw URL of the request, plus the exception object itself.
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            patid = ""
        End Try
        Return patid
    End Function
    ''' <summary>
    ''' Returns the bill-list grid as a header row only, with no tbody. It has the same eight
    ''' visible columns and the hidden column as loadBillList, so the client can reset the search
    ''' grid without a server query.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function ClrscrBillSearch() As String
        Dim Table As String = ""
        Table = "<table id='tblDietDtl' class='CommonTable dataTable' width='100%' border='0' cellspacing='0' style='width:100%;margin-top:0px;padding:0px;' cellpadding='4'>"
        Table = Table + "<thead><tr><th style='width: 5%;'>Sl#</th><th style='width: 10%;'>Date</th><th style='width: 10%;'>Bill#</th><th style='width: 10%;'>Type</th>"
        Table = Table + "<th style='width: 10%;'>Name</th><th style='width: 10%;'>Net Amount</th><th style='width: 10%;'>User</th><th style='width: 10%;'>Cancel</th>"
        Table = Table + "<th style='display:none;'>HiidenFields</th></tr></thead>"
        Table = Table + "</table>"
        Return Table
    End Function
    ''' <summary>
    ''' Builds a filter from the optional Ptno and Cucode entries and loads the matching rows
    ''' through DietaryCrBillCollectionBLL.LoadCanbill. Each row is rendered with a text box for the
    ''' collected amount and a hidden serial number. Any failure is logged and returns an empty
    ''' string.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function LoadCanbill(ByVal paramData As Dictionary(Of String, String)) As String

        Dim cancelbillbll As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL

        Dim dtBilllst As New DataTable
        Dim strPredicate As String = ""
        Dim strtbl As String = ""
        Dim patid As String
        Dim strtblrw As String
        patid = ""
        Dim Ptnoconvert As Domain.PatientBLL
        Ptnoconvert = New Domain.PatientBLL
        Try
            ' The patient number is first converted by PatientNumberConvert, and the filter
            ' compares pt_no with the converted value. Single quotes are doubled so they stay
            ' inside the SQL literal.
            If paramData("Ptno") <> "" Then
                patid = Ptnoconvert.PatientNumberConvert(paramData("Ptno"))
                strPredicate = "pt_no ='" & patid.Trim.Replace("'", "''") & "'  "
            End If

            If paramData("Cucode") <> "" Then
                ' IIf adds " And " only when a condition already exists. With a converted patient
                ' number X and Cucode "C01", the filter becomes "pt_no ='X'   And  cu_code ='C01'
                ' ". With Cucode alone, it is just the cu_code condition.
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & " cu_code ='" & paramData("Cucode").Trim.Replace("'", "''") & "'  "
            End If

            dtBilllst = cancelbillbll.LoadCanbill(strPredicate)
            strtbl = "<table id='tblcanbilldtl' class='CommonTable dataTable' width='100%' border='0' cellspacing='0' cellpadding='4' runat='server'>"
            strtbl = strtbl + "<thead><tr><th style='width: 5%;'>Sl#</th><th style='width: 10%;'>Date</th><th style='width: 10%;'>Bill No</th><th style='width: 15%;'>Patient ID</th><th style='width: 30%;'>Patient Name</th>"
            strtbl = strtbl + "<th style='width: 15%;'>Amount Due</th><th style='width: 15%;'>Collected</th>"
            strtbl = strtbl + "<th style='display:none;'>HiidenFields</th></tr></thead>"
            ' When no rows match, the tbody is left out, so the client gets a table with only the
            ' header.
            If dtBilllst.Rows.Count > 0 Then
                Dim i As Integer
                strtbl = strtbl + "<tbody>"
                For Each dr As DataRow In dtBilllst.Rows
                    i = i + 1
                    ' i starts at Integer's default of 0 and is incremented first, so the Sl#
                    ' column runs 1, 2, 3 and so on.
                    strtbl = strtbl + "<tr  class='RwData'><td id='thsl' class='tblRwIndx'>" & i & "</td>"
                    strtbl = strtbl + "<td>" & dr("CMd_date") & "</td>"
                    strtbl = strtbl + "<td>" & dr("CM_NO") & "</td>"
                    ' Shows pt_no when the row has one, otherwise em_code. A DBNull pt_no gives ""
                    ' from ToString, so those rows fall through to em_code.
                    If dr("pt_no").ToString <> "" Then
                        strtbl = strtbl + "<td>" & dr("pt_no") & "</td>"
                    Else
                        strtbl = strtbl + "<td>" & dr("em_code") & "</td>"
                    End If
                    ' The customer name is HTML-encoded before it goes into the cell.
                    strtbl = strtbl + "<td>" & HttpUtility.HtmlEncode(dr("CMc_name")) & "</td>"
                    strtbl = strtbl + "<td>" & dr("amtdue") & "</td>"
                    ' This HTML is returned as a string to the browser, so runat='server' is sent
                    ' as a plain attribute and is not processed by ASP.NET. numericOnly is the
                    ' client handler that filters keystrokes.
                    strtbl = strtbl + "<td> <input type='text' id='txtCollAmt' style='width: 90%;' onkeypress='return numericOnly(event);' runat='server' /> </td>"
                    ' The hidden CMC_slno stays in the same row as the amount box, so client
                    ' script can pair each entered amount with its bill line.
                    strtbl = strtbl + "<td style='display:none;'><input type='hidden' id='hidCmcslno' runat='server' value='" & dr("CMC_slno") & "'/>"
                    strtbl = strtbl + "</tr>"
                Next
                strtbl = strtbl + "</tbody>"
            End If
            strtbl = strtbl + "</table>"
            strtblrw = strtbl
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            strtblrw = ""
        End Try
        Return strtblrw
    End Function
    ''' <summary>
    ''' Builds a filter from up to five optional search fields: date, bill number, name, amount and
    ''' type. Each non-empty field adds a condition joined with " And ". The matching bills are
    ''' rendered as table rows. Any failure is logged and returns an empty string.
    ''' </summary>
    <WebMethod()>
    Public Shared Function loadBillList(ByVal paramData As Dictionary(Of String, String)) As String

        Dim billcollBLL As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
        Dim dtBilllst As New DataTable
        Dim strtblrw As String
        Dim strPredicate As String = ""
        Dim strBillNo As String = ""
        Dim strtbl As String = ""
        Dim PtType As String
        Try
            If paramData("Bdate") <> "" Then
                ' Both sides go through to_date. Bdate is parsed with the 'dd/MM/yyyy hh24:mi:ss'
                ' pattern and compared with prd_date.
                strPredicate = "to_date(prd_date)= to_date('" & paramData("Bdate").Replace("'", "''") & "', 'dd/MM/yyyy hh24:mi:ss') "
            End If
            If paramData("Bno") <> "" Then
                ' Short bill numbers are left-padded with zeros to six characters, so "42" becomes
                ' "000042". Input of six or more characters is used as typed.
                If paramData("Bno").Length < 6 Then
                    strBillNo = paramData("Bno")
                    strBillNo = strBillNo.PadLeft(6, "0"c)
                Else
                    strBillNo = paramData("Bno")
                End If
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & "PR_NO = '" & strBillNo.Replace("'", "''") & "'  "
            End If
            If paramData("Pname") <> "" Then
                ' The name match is a case-insensitive substring search. "smi" becomes
                ' UPPER(CUC_NAME) LIKE '%SMI%'.
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & " UPPER(CUC_NAME) LIKE '%" & paramData("Pname").Trim.ToUpper.Replace("'", "''") & "%'  "
            End If
            If paramData("Bamt") <> "" Then
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & "PRN_AMOUNT = '" & paramData("Bamt").Replace("'", "''") & "'  "
            End If
            If paramData("Ptype") <> "" Then
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & "PRC_TYPE = '" & paramData("Ptype").Replace("'", "''") & "'  "
            End If

            dtBilllst = billcollBLL.Loadbill(strPredicate)

            strtbl = "<table id='tblbilllst' class='CommonTable dataTable' width='100%' border='0' cellspacing='0' style='width:100%;padding:0px;margin-top:0px' cellpadding='4'>"
            strtbl = strtbl + "<thead><tr><th style='width: 5%;'>Sl#</th><th style='width: 10%;'>Date</th><th style='width: 10%;'>Bill#</th><th style='width: 10%;'>Type</th>"
            strtbl = strtbl + "<th style='width: 10%;'>Name</th><th style='width: 10%;'>Net Amount</th><th style='width: 10%;'>User</th><th style='width: 10%;'>Cancel</th>"
            strtbl = strtbl + "<th style='display:none;'>HiidenFields</th></tr></thead>"
            If dtBilllst.Rows.Count > 0 Then
                Dim i As Integer
                strtbl = strtbl + "<tbody>"
                For Each dr As DataRow In dtBilllst.Rows
                    i = i + 1
                    strtbl = strtbl + "<tr  class='RwData'><td id='thsl' class='tblRwIndx'>" & i & "</td>"
                    strtbl = strtbl + "<td>" & dr("prd_date") & "</td>"
                    strtbl = strtbl + "<td>" & dr("PR_NO") & "</td>"
                    If dr("PRC_TYPE").ToString.Trim = "I" Then
                        PtType = "Inpatient"
                    ElseIf dr("PRC_TYPE").ToString.Trim = "C" Then
                        PtType = "Cash"
                    ElseIf dr("PRC_TYPE").ToString.Trim = "R" Then
                        PtType = "Credit"
                    ElseIf dr("PRC_TYPE").ToString.Trim = "M" Then
                        PtType = "Complimentary"
                    End If
                    strtbl = strtbl + "<td>" & PtType & "</td>"
                    strtbl = strtbl + "<td>" & HttpUtility.HtmlEncode(dr("CUC_NAME")) & "</td>"
                    strtbl = strtbl + "<td>" & dr("PRN_AMOUNT") & "</td>"
                    strtbl = strtbl + "<td>" & HttpUtility.HtmlEncode(dr("USC_NAME")) & "</td>"
                    ' The Cancel checkbox is ticked when PRC_CANCEL is "C". Both variants are
                    ' disabled, so the box only displays the status.
                    If dr("PRC_CANCEL").ToString() = "C" Then
                        strtbl = strtbl + "<td><input type='checkbox' id='chkcancel' checked='checked' disabled/></td>"
                    Else
                        strtbl = strtbl + "<td><input type='checkbox' id='chkcancel' disabled /></td>"
                    End If
                    ' The bill serial number and customer code ride in hidden inputs on each row,
                    ' for client script to read when a bill is picked.
                    strtbl = strtbl + "<td style='display:none;'><input type='hidden' id='hidprcslno' runat='server' value='" & dr("prc_slno") & "'/>"
                    strtbl = strtbl + "<input type='hidden' id='hidcucode' runat='server' value='" & dr("CU_CODE") & "'/>"
                    strtbl = strtbl + "</tr>"
                Next
                strtbl = strtbl + "</tbody>"

            End If
            strtbl = strtbl + "</table>"
            strtblrw = strtbl
        Catch ex As Exception
            Dim objLog As New GenFunction
            objLog.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            strtblrw = ""
        End Try
        Return strtblrw
    End Function
    ''' <summary>
    ''' Returns the collection grid as a header row only, with the same seven visible columns and
    ''' hidden column as LoadCanbill, so the client can show an empty collection table.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function loadbilltable() As String
        Dim tbStaff As String = ""
        tbStaff = "<table id='tblStafflst' class='CommonTable dataTable' width='100%' border='0' cellspacing='0' style='width:100%;margin-top:0px;padding:0px;' cellpadding='4'>"
        tbStaff = tbStaff + "<thead><tr><th style='width: 5%;'>Sl#</th><th style='width: 10%;'>Date</th><th style='width: 10%;'>Bill No</th><th style='width: 15%;'>Patient ID</th><th style='width: 30%;'>Patient Name</th>"
        tbStaff = tbStaff + "<th style='width: 15%;'>Amount Due</th><th style='width: 15%;'>Collected</th>"
        tbStaff = tbStaff + "<th style='display:none;'>HiidenFields</th></tr></thead>"
        tbStaff = tbStaff + "</table>"
        Return tbStaff
    End Function
    ''' <summary>
    ''' Produces option elements for a client-side list. Each option's value is the customer name
    ''' and its data-code is cu_code, both attribute-encoded. If an exception occurs, it is logged
    ''' and the options built so far are returned; that is an empty string if the failure happens
    ''' before the loop.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function LoadClients(ByVal paramData As Dictionary(Of String, String)) As String
        Dim billcollBLL As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
        Dim strOptions As String = ""
        Try
            For Each dr As DataRow In billcollBLL.LoadClients(paramData("name")).Rows
                strOptions = strOptions + "<option data-code='" & HttpUtility.HtmlAttributeEncode(dr("cu_code")) & "' value='" & HttpUtility.HtmlAttributeEncode(dr("cuc_name")) & "'></option>"
            Next
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
        Return strOptions
    End Function
    ''' <summary>
    ''' Passes the receipt number from DietaryCrBillCollectionBLL.GetReceiptNo straight through.
    ''' There is no Try block here, so exceptions reach the caller.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function GetReceiptNo() As String
        Dim CrbillColl As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
        Dim result As String = CrbillColl.GetReceiptNo()
        Return result
    End Function
    ''' <summary>
    ''' Only on the first request is the date field set to today in dd/MM/yyyy form and the bill
    ''' repeater bound empty. On postbacks, these fields keep their posted values.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            txtdate.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            RefreshBilltable()
        End If
    End Sub
    ''' <summary>
    ''' Server-side load of the outstanding bills into the RptBillDetl repeater. It resets the three
    ''' totals to 0.00, checks that a staff ID or a selected client is present, filters on EM_CODE
    ''' and/or cu_code, and then binds the rows and starts the client total calculation.
    ''' </summary>
    Private Sub loadBilldetl()
        Dim billcollBLL As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
        Dim dtBilllst As New DataTable
        Dim strPredicate As String = ""
        Try
            lblTotColl.InnerHtml = "0.00"
            lblTotDue.InnerHtml = "0.00"
            lblTotOut.InnerHtml = "0.00"
            ' An empty client text box also clears the hidden client code, so a code left from an
            ' earlier selection is not used in the filter.
            If txtCustomer.Value = "" Then
                hidCustomer.Value = ""
            End If
            If txtPtno.Value = "" And txtCustomer.Value = "" Then
                RefreshBilltable()
                RunScript("ShowError('Warning', 'Enter Staff ID or Client');", True)
                Exit Sub
            End If
            ' A client name that was typed but never picked from the list has no hidden code, so
            ' it is rejected.
            If txtCustomer.Value <> "" And hidCustomer.Value = "" Then
                RefreshBilltable()
                RunScript("ShowError('Warning', 'Select valid client');", True)
                Exit Sub
            End If
            If txtPtno.Value <> "" Then
                ' The staff ID is matched against EM_CODE as typed. LoadCanbill instead converts
                ' its Ptno and matches it against pt_no.
                strPredicate = "EM_CODE ='" & txtPtno.Value.Trim.Replace("'", "''") & "'  "
            End If

            If hidCustomer.Value <> "" Then
                strPredicate = IIf(strPredicate <> "", strPredicate & " And ", "") & " cu_code ='" & hidCustomer.Value.Trim.Replace("'", "''") & "'  "
            End If
            dtBilllst = billcollBLL.LoadCanbill(strPredicate)

            ' Adds a collectedamt column with a default of "" to the loaded table, so every row
            ' carries a blank collected-amount field when it is bound.
            Dim dcCollectedAmt As New DataColumn
            With dcCollectedAmt
                .ColumnName = "collectedamt"
                .DefaultValue = ""
            End With
            dtBilllst.Columns.Add(dcCollectedAmt)
            If dtBilllst.Rows.Count > 0 Then
                RptBillDetl.DataSource = dtBilllst
                RptBillDetl.DataBind()
                ' test() and Setwindow() are registered unwrapped. CalculateTotDue() is wrapped in
                ' document-ready so it runs once the repeater rows exist in the page.
                RunScript("test();Setwindow();")
                RunScript("CalculateTotDue();", True)
            Else
                ' When there are no rows, the empty table is still bound so the repeater drops any
                ' rows it showed before.
                dtBilllst.Clear()
                RptBillDetl.DataSource = dtBilllst
                RptBillDetl.DataBind()
            End If
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Registers client script with ScriptManager so it also works in partial postbacks.
    ''' addScriptTag wraps the code in $(document).ready, and the final True makes ScriptManager add
    ''' the script tags. The key is the current time to the second followed by the next Rnd value,
    ''' so several calls in one request get different keys. A block with a repeated key and type
    ''' would be emitted only once.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional addScriptTag As Boolean = False)

        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Binding a new, empty DataTable clears every row from the repeater.
    ''' </summary>
    Private Sub RefreshBilltable()
        Dim DtDiet As New DataTable
        RptBillDetl.DataSource = DtDiet
        RptBillDetl.DataBind()
    End Sub
    ''' <summary>
    ''' A search needs text in the client box; loadBilldetl then checks that a client code was
    ''' actually selected. Without client text, the page shows a warning, focuses the client field
    ''' and clicks btrptclear on the client side to reset the grid.
    ''' </summary>
    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        If txtCustomer.Value <> "" Then
            loadBilldetl()
            RunScript("Setwindow();", True)
        Else
            RunScript("ShowError('Warning', 'Select Client');", True)
            RunScript("Setwindow();", True)
            RunScript("$('#txtCustomer').focus();$('#btrptclear').click();", False)
        End If
    End Sub
    ''' <summary>
    ''' Saves one collection as a header plus detail lines. The header always has type "R" and an
    ''' empty PT_NO, with the selected customer code, the total from hidCollamt, the outlet from
    ''' Session and the financial year for the current date. Detail lines come from the repeater
    ''' rows.
    ''' </summary>
    Private Sub SaveData()
        Dim CrBillHdrDto As New Core.DietaryCrBillCollectionDto
        Dim CrBillColDtlDto As Core.DietaryCrBillCollectionDetlDto
        Dim crbillColbll As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
        Dim sttngBll As New Cylaza.Mediware.CAS.Domain.SettingsBLL
        Dim CrBillColDtls As List(Of Core.DietaryCrBillCollectionDetlDto)
        Dim dhrw As RepeaterItem

        Try
            With crbillColbll
                With CrBillHdrDto
                    .PT_NO = txtPtno.Value
                    .PT_NO = ""
                    .PRC_TYPE = "R"
                    .CU_CODE = hidCustomer.Value
                    .PRN_AMOUNT = hidCollamt.Value
                    .OU_CODE = Session("OutletCode")
                    .FINYEAR = sttngBll.GetFinancialYear(Date.Now)
                End With
                CrBillColDtls = New List(Of Core.DietaryCrBillCollectionDetlDto)
                With RptBillDetl
                    For Each dhrw In .Items
                        ' A row becomes a detail line only when its amount box is non-blank and
                        ' Val reads it as non-zero. So "" and "0" are skipped and "250" is kept,
                        ' with the box text as PRN_AMOUNT and the row's hidden CMC_slno.
                        If DirectCast(dhrw.FindControl("txtCollAmt"), HtmlInputText).Value <> "" And Val(DirectCast(dhrw.FindControl("txtCollAmt"), HtmlInputText).Value) <> 0 Then
                            CrBillColDtlDto = New Core.DietaryCrBillCollectionDetlDto
                            CrBillColDtlDto.CMC_SLNO = DirectCast(dhrw.FindControl("hidCmcslno"), HtmlInputHidden).Value
                            CrBillColDtlDto.PRN_AMOUNT = DirectCast(dhrw.FindControl("txtCollAmt"), HtmlInputText).Value
                            CrBillColDtls.Add(CrBillColDtlDto)
                        End If
                    Next
                End With
                ' The Boolean result of SaveCrBillColl picks the success or failure message. An
                ' exception anywhere above shows the same failure message after it is logged.
                If .SaveCrBillColl(CrBillHdrDto, CrBillColDtls) Then
                    RunScript("ShowSuccess('Data updated successfully');", False)
                Else
                    RunScript("ShowError('Error','Failed to save');", False)
                End If
            End With
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to save');", False)
        End Try
    End Sub
    ''' <summary>
    ''' Needs a staff ID or customer text. A blank hidCollamt is treated as "0", and a total of zero
    ''' or less shows a warning and re-runs the client total scripts. Otherwise it saves, clears the
    ''' grid and both inputs whether or not the save succeeded, and asks the client to fetch the
    ''' next receipt number.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        If txtPtno.Value = "" And txtCustomer.Value = "" Then
            RefreshBilltable()
            RunScript("ShowError('Warning', 'Enter staff id or customer');", True)
            RunScript("Setwindow();", True)
            Exit Sub
        End If
        If hidCollamt.Value = "" Then
            hidCollamt.Value = "0"
        End If
        If Convert.ToDouble(hidCollamt.Value) <= 0 Then
            RunScript("ShowError('Warning','Enter Collected Amount');", False)
            RunScript("Setwindow();", True)
            RunScript("test();")
            RunScript("CalculateTotDue();", True)
            Exit Sub
        End If
        SaveData()
        RefreshBilltable()
        txtPtno.Value = ""
        txtCustomer.Value = ""
        RunScript("GetReceiptNo();", True)
        RunScript("Setwindow();", True)
    End Sub
    ''' <summary>
    ''' Loads the details of one existing bill, chosen by hdncucode and hdnbillslno, into the
    ''' repeater and recalculates the totals on the client. disabletextbox() is queued whether or
    ''' not rows were found.
    ''' </summary>
    Protected Sub btload_ServerClick(sender As Object, e As EventArgs) Handles btload.ServerClick
        Try
            Dim dtlist As New DataTable
            Dim DietBillcollbll As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
            dtlist = DietBillcollbll.GetBillDetails(hdncucode.Value, hdnbillslno.Value)
            If dtlist.Rows.Count > 0 Then
                RptBillDetl.DataSource = dtlist
                RptBillDetl.DataBind()
                RunScript("test();", False)
                RunScript("CalculateTotDue();CalculateGrandTot();", True)

            Else
                dtlist.Clear()
                RptBillDetl.DataSource = dtlist
                RptBillDetl.DataBind()
            End If
            RunScript("Setwindow();disabletextbox();", True)
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' The bill in hdnbillslno is cancelled only when hdncancelstat is exactly "false". Any other
    ''' value reports it as already cancelled. Either way, the grid is cleared, the date is reset to
    ''' today and the text boxes are re-enabled.
    ''' </summary>
    Protected Sub btncancel_ServerClick(sender As Object, e As EventArgs) Handles btncancel.ServerClick
        Try
            If hdncancelstat.Value = "false" Then
                Dim CancelCbillcollbll As New Cylaza.Mediware.CAS.Domain.DietaryCrBillCollectionBLL
                If CancelCbillcollbll.CancelBill(hdnbillslno.Value) Then
                    RunScript("ShowError('Info','Bill Cancelled successfully');", False)
                Else
                    RunScript("ShowError('Error','Bill Not Cancelled');", False)
                End If
            Else
                RunScript("ShowError('Error','Bill Already Cancelled');", False)
            End If
            RefreshBilltable()
            txtdate.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            RunScript("Setwindow();enabletextbox();", True)
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen: it empties the repeater, puts today's date back and re-enables the text
    ''' boxes.
    ''' </summary>
    Protected Sub btrptclear_ServerClick(sender As Object, e As EventArgs) Handles btrptclear.ServerClick
        RefreshBilltable()
        txtdate.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        RunScript("Setwindow();enabletextbox();", True)
    End Sub

    ''' <summary>
    ''' Does the same reset as btrptclear and also empties the staff ID box on the client.
    ''' </summary>
    Protected Sub btntxtpt_ServerClick(sender As Object, e As EventArgs) Handles btntxtpt.ServerClick
        RefreshBilltable()
        txtdate.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        RunScript("Setwindow();enabletextbox(); $('#txtPtno').val('');", True)
    End Sub
End Class
