Imports System.Text.RegularExpressions
Imports Xunit

' The page's jobs, end to end through the site that start.sh runs, on the sample data of src/App_Data/sample.sql.
Public Class PageTests
    ' What is due on a bill of a client, as the LoadCanbill page method shows it; 0 when nothing is.
    Private Shared Function Due(ByVal cucode As String, ByVal billNo As String) As Decimal
        ' Matches the row whose bill-number cell is billNo and takes its fourth cell, the due
        ' amount. When no such row is listed, the result is 0.
        Dim m As Match = Regex.Match(Site.PageMethod("LoadCanbill", "Ptno", "", "Cucode", cucode), "<td>" & billNo & "</td><td>[^<]*</td><td>[^<]*</td><td>([\d.]+)</td>")
        Return If(m.Success, CDec(m.Groups(1).Value), 0D)
    End Function

    ''' <summary>
    ''' Sets both the visible client name and the hidden code, as choosing a client from the list
    ''' would.
    ''' </summary>
    Private Shared Function OpenWithClient(ByVal name As String, ByVal code As String) As Site
        Dim page As New Site
        page.Open()
        page.Fields("txtCustomer") = name
        page.Fields("hidCustomer") = code
        Return page
    End Function

    <Fact>
    Public Sub ConvertPtnoPadsNumbersAndUpperCases()
        Assert.Equal("000123", Site.PageMethod("ConvertPtno", "type", "123"))
        ' The value is trimmed and upper-cased but not padded, since not every character is a
        ' digit.
        Assert.Equal("OP7788", Site.PageMethod("ConvertPtno", "type", " op7788 "))
    End Sub

    <Fact>
    Public Sub LoadCanbillListsOutstandingBillsOfClientOrPatient()
        Dim byClient As String = Site.PageMethod("LoadCanbill", "Ptno", "", "Cucode", "C002")
        Assert.Contains("Leela Nair", byClient)
        Assert.DoesNotContain("Mary Joseph", byClient)
        Dim byPatient As String = Site.PageMethod("LoadCanbill", "Ptno", "123", "Cucode", "")
        Assert.Contains("Mary Joseph", byPatient)
        Assert.DoesNotContain("Ravi Kumar", byPatient)
        ' An ampersand in a client name must reach the page HTML-encoded.
        Assert.Contains("<td>Shah &amp; Sons</td>", Site.PageMethod("LoadCanbill", "Ptno", "", "Cucode", "C004"))
    End Sub

    <Fact>
    Public Sub LoadBillListFiltersSavedReceipts()
        Assert.Contains("<td>000001</td><td>Credit</td><td>Staff Welfare Fund</td><td>50.00</td><td>Cashier One</td>",
            Site.PageMethod("loadBillList", "Bdate", "01/08/2026", "Bno", "1", "Pname", "welfare", "Bamt", "50", "Ptype", "R"))
        Assert.Contains("<td>Shah &amp; Sons</td>", Site.PageMethod("loadBillList", "Bdate", "", "Bno", "2", "Pname", "", "Bamt", "", "Ptype", ""))
        ' This is the same receipt with another date, so the date filter alone excludes it; the
        ' name filter city below does the same.
        Assert.DoesNotContain("000001", Site.PageMethod("loadBillList", "Bdate", "02/08/2026", "Bno", "1", "Pname", "", "Bamt", "", "Ptype", ""))
        Assert.DoesNotContain("000001", Site.PageMethod("loadBillList", "Bdate", "", "Bno", "", "Pname", "city", "Bamt", "", "Ptype", ""))
    End Sub

    <Fact>
    Public Sub LoadClientsFindsClientsByPartOfName()
        ' A lower-case part of the name finds the client, and the client's code is carried in
        ' data-code.
        Assert.Equal("<option data-code='C002' value='Staff Welfare Fund'></option>", Site.PageMethod("LoadClients", "name", "fund"))
    End Sub

    <Fact>
    Public Sub SearchAndSaveWarnWithoutValidClientOrAmountOrWhenSaveFails()
        Dim page As New Site
        page.Open()
        page.Click("btnSearch")
        Assert.Contains("'Select Client'", page.Html)
        page.Click("btSave")
        Assert.Contains("'Enter staff id or customer'", page.Html)
        page.Fields("txtCustomer") = "Nobody"
        page.Click("btnSearch")
        Assert.Contains("'Select valid client'", page.Html)
        page = OpenWithClient("City Care Insurance", "C001")
        page.Click("btSave")
        Assert.Contains("'Enter Collected Amount'", page.Html)
        page = OpenWithClient("Shah & Sons", "C004")
        page.Click("btnSearch")
        Assert.Contains("<td>Shah &amp; Sons</td>", page.Html)
        ' The amount box's name carries the grid's prefix, so it is found by its suffix. The entry
        ' 1x, sent with a well-formed total, is expected to end in 'Failed to save'.
        page.Fields(page.Fields.Keys.First(Function(k) k.EndsWith("txtCollAmt"))) = "1x"
        page.Fields("hidCollamt") = "1.00"
        page.Click("btSave")
        Assert.Contains("'Failed to save'", page.Html)
    End Sub

    <Fact>
    Public Sub CollectionIsSavedLoadedBackAndCancelled()
        ' Due is read first, so the checks after the save and after the cancel compare against it
        ' rather than against a fixed sample amount.
        Dim dueBefore As Decimal = Due("C001", "000102")
        ' The saved receipt is expected to carry this number, and the next one to be one higher,
        ' so 000007 would become 000008.
        Dim receiptNo As String = Site.PageMethod("GetReceiptNo")
        Dim page As Site = OpenWithClient("City Care Insurance", "C001")
        page.Click("btnSearch")
        Assert.Contains("Mary Joseph", page.Html)
        ' Collect 5.00 on bill 000102, whose cmc_slno is 2.
        Dim row As String = page.Fields.First(Function(f) f.Key.EndsWith("hidCmcslno") And f.Value = "2").Key
        ' This targets the same row's amount box, since the grid names that row's fields alike
        ' except for the suffix.
        page.Fields(row.Replace("hidCmcslno", "txtCollAmt")) = "5"
        page.Fields("hidCollamt") = "5.00"
        page.Click("btSave")
        Assert.Contains("Data updated successfully", page.Html)
        Assert.Equal(dueBefore - 5D, Due("C001", "000102"))
        Assert.Equal((CInt(receiptNo) + 1).ToString("000000"), Site.PageMethod("GetReceiptNo"))
        Dim found As String = Site.PageMethod("loadBillList", "Bdate", Date.Today.ToString("dd/MM/yyyy"), "Bno", receiptNo, "Pname", "", "Bamt", "", "Ptype", "R")
        Assert.Contains("<td>City Care Insurance</td><td>5.00</td>", found)

        page.Fields("hdncucode") = "C001"
        ' The receipt's prc_slno is taken from the hidden input in the list, and btload needs it
        ' along with the client code.
        page.Fields("hdnbillslno") = Regex.Match(found, "id='hidprcslno' runat='server' value='(\d+)'").Groups(1).Value
        page.Click("btload")
        Assert.Matches("Ravi Kumar(.|\n)*txtCollAmt""[^>]*value=""5.00""", page.Html)

        ' The value false tells the page the receipt is not yet cancelled. Cancelling should bring
        ' the due back to dueBefore, since a cancelled receipt's lines no longer count.
        page.Fields("hdncancelstat") = "false"
        page.Click("btncancel")
        Assert.Contains("Bill Cancelled successfully", page.Html)
        Assert.Equal(dueBefore, Due("C001", "000102"))
        Assert.Contains("checked='checked'", Site.PageMethod("loadBillList", "Bdate", "", "Bno", receiptNo, "Pname", "", "Bamt", "", "Ptype", ""))
        ' A second cancel with the state still false finds no uncancelled receipt to update, so
        ' the page reports that nothing was cancelled.
        page.Click("btncancel")
        Assert.Contains("Bill Not Cancelled", page.Html)
        ' With the state set to true, the page reports the receipt as already cancelled instead.
        page.Fields("hdncancelstat") = "true"
        page.Click("btncancel")
        Assert.Contains("Bill Already Cancelled", page.Html)
    End Sub

    <Fact>
    Public Sub FinancialYearRunsFromAprilToMarch()
        Dim settings As New Cylaza.Mediware.CAS.Domain.SettingsBLL
        ' 31 March still belongs to the year that began the April before, and 1 April starts the
        ' next.
        Assert.Equal("2025-2026", settings.GetFinancialYear(#3/31/2026#))
        Assert.Equal("2026-2027", settings.GetFinancialYear(#4/1/2026#))
    End Sub
End Class
