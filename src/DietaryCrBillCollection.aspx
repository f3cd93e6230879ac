<%@ Page AutoEventWireup="false" CodeBehind="DietaryCrBillCollection.aspx.vb" Inherits="Dietary_DietaryCrBillCollection" %>
<!DOCTYPE html>
<html>
<head>
    <title>Dietary Credit Bill Collection</title>
    <style>
        body { font-family: sans-serif; font-size: 13px; }
        .CommonTable { border-collapse: collapse; }
        .CommonTable th, .CommonTable td { border: 1px solid #ccc; text-align: left; }
        #tblBill tbody tr { counter-increment: sl; }
        #tblBill td.sl:before { content: counter(sl); }
        .pt:not(:empty) + .em { display: none; }
        #divbillsearch { border: 1px solid #888; padding: 8px; margin: 8px 0; }
        #billlist tr.sel { background: #cde; }
        #msg.err { color: #b00; } #msg.ok { color: #070; }
    </style>
    <script src="Scripts/jquery.min.js"></script>
    <script>
        function ShowError(title, text) { $('#msg').attr('class', 'err').text(title + ': ' + text); }
        function ShowSuccess(text) { $('#msg').attr('class', 'ok').text(text); }
        function Setwindow() { $('#divbillsearch').hide(); }
        function GetReceiptNo() { PageMethods.GetReceiptNo(function (r) { $('#txtRecpNo').val(r); }); }
        function numericOnly(e) {
            var c = String.fromCharCode(e.which);
            return e.which < 32 || /\d/.test(c) || (c == '.' && e.target.value.indexOf('.') < 0);
        }
        function sum(selector) {
            var t = 0;
            $(selector).each(function () { t += parseFloat($(this).is('input') ? $(this).val() : $(this).text()) || 0; });
            return t;
        }
        function test() { $('#tblBill input[name$=txtCollAmt]').on('input', CalculateGrandTot); }
        function CalculateTotDue() { $('#lblTotDue').text(sum('#tblBill td.due').toFixed(2)); CalculateGrandTot(); }
        function CalculateGrandTot() {
            var coll = sum('#tblBill input[name$=txtCollAmt]');
            $('#lblTotColl').text(coll.toFixed(2));
            $('#lblTotOut').text((parseFloat($('#lblTotDue').text()) - coll).toFixed(2));
            $('#hidCollamt').val(coll.toFixed(2));
        }
        function disabletextbox() { $('#txtCustomer, #txtPtno, #tblBill input').prop('readonly', true); $('#btSave').prop('disabled', true); }
        function enabletextbox() { $('#txtCustomer, #txtPtno, #tblBill input').prop('readonly', false); $('#btSave').prop('disabled', false); }
        function FindClient() {
            PickClient();
            PageMethods.LoadClients({ name: $('#txtCustomer').val() }, function (r) { $('#lstClients').html(r); PickClient(); });
        }
        function PickClient() {
            var name = $('#txtCustomer').val();
            $('#hidCustomer').val($('#lstClients option').filter(function () { return this.value == name; }).data('code') || '');
        }
        function BillSearch() {
            PageMethods.loadBillList({ Bdate: $('#txtBillDate').val(), Bno: $('#txtSbillno').val(), Pname: $('#txtSname').val(),
                Bamt: $('#txtSnetamt').val(), Ptype: $('#txtPtype').val() }, function (r) { $('#billlist').html(r); });
        }
        function BillClear() {
            $('#txtBillDate, #txtSbillno, #txtSname, #txtSnetamt').val('');
            PageMethods.ClrscrBillSearch(function (r) { $('#billlist').html(r); });
        }
        function BillOk() {
            var row = $('#billlist tr.sel');
            if (!row.length) return;
            $('#hdnbillslno').val(row.find('#hidprcslno').val());
            $('#hdncucode').val(row.find('#hidcucode').val());
            $('#hdncancelstat').val(row.find('#chkcancel').prop('checked') ? 'true' : 'false');
            Setwindow();
            $('#btload').click();
        }
        $(document).on('click', '#billlist tr.RwData', function () { $(this).addClass('sel').siblings().removeClass('sel'); });
        $(function () {
            GetReceiptNo();
            Sys.WebForms.PageRequestManager.getInstance().add_beginRequest(function () { $('#msg').text(''); });
        });
    </script>
</head>
<body>
    <h3>Dietary Credit Bill Collection</h3>
    <div id="msg"></div>
    <datalist id="lstClients"></datalist>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
        <asp:UpdateProgress ID="updateProgress1" runat="server"><ProgressTemplate>Please wait...</ProgressTemplate></asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel" runat="server">
            <ContentTemplate>
                <table>
                    <tr>
                        <td>Receipt#</td><td><input type="text" id="txtRecpNo" runat="server" readonly="readonly" /></td>
                        <td>Date</td><td><input type="text" id="txtdate" runat="server" readonly="readonly" />
                            <input type="text" id="txtPtype" runat="server" value="R" style="display: none;" /></td>
                    </tr>
                    <tr>
                        <td id="psId" runat="server">Staff ID</td>
                        <td><input type="text" id="txtPtno" runat="server" />
                            <input type="button" id="btntxtpt" runat="server" value="x" title="Clear staff ID" /></td>
                        <td>Client</td>
                        <td><input type="text" id="txtCustomer" runat="server" list="lstClients" autocomplete="off" oninput="FindClient();" />
                            <input type="button" id="btnSearch" runat="server" value="Search" /></td>
                    </tr>
                </table>
                <input type="hidden" id="hidCustomer" runat="server" />
                <input type="hidden" id="hidCollamt" runat="server" />
                <input type="hidden" id="hdnbillslno" runat="server" />
                <input type="hidden" id="hdncancelstat" runat="server" />
                <input type="hidden" id="hdncucode" runat="server" />
                <input type="hidden" id="hdncuscode" runat="server" />
                <asp:Repeater ID="RptBillDetl" runat="server">
                    <HeaderTemplate>
                        <table id="tblBill" class="CommonTable" width="100%" cellpadding="4">
                            <thead><tr><th>Sl#</th><th>Date</th><th>Bill No</th><th>Patient ID</th><th>Patient Name</th><th>Amount Due</th><th>Collected</th></tr></thead>
                            <tbody>
                    </HeaderTemplate>
                    <ItemTemplate>
                        <tr class="RwData">
                            <td class="sl"></td>
                            <td><%# Eval("CMd_date") %></td>
                            <td><%# Eval("CM_NO") %></td>
                            <td><span class="pt"><%# Eval("pt_no") %></span><span class="em"><%# Eval("em_code") %></span></td>
                            <td><asp:Literal runat="server" Mode="Encode" Text='<%# Eval("CMc_name") %>' /></td>
                            <td class="due"><%# Eval("amtdue") %></td>
                            <td><input type="text" id="txtCollAmt" runat="server" value='<%# Eval("collectedamt") %>' onkeypress="return numericOnly(event);" />
                                <input type="hidden" id="hidCmcslno" runat="server" value='<%# Eval("CMC_slno") %>' /></td>
                        </tr>
                    </ItemTemplate>
                    <FooterTemplate></tbody></table></FooterTemplate>
                </asp:Repeater>
                <p>
                    Total Due: <span id="lblTotDue" runat="server">0.00</span>
                    Collected: <span id="lblTotColl" runat="server">0.00</span>
                    Outstanding: <span id="lblTotOut" runat="server">0.00</span>
                </p>
                <p>
                    <asp:Button ID="btSave" runat="server" Text="Save" />
                    <input type="button" id="btnbillsearch" runat="server" value="Bill Search" onclick="$('#divbillsearch').show();" />
                    <input type="button" id="btnclearbill" runat="server" value="Clear" onclick="$('#txtCustomer, #hidCustomer, #txtPtno').val(''); $('#btrptclear').click();" />
                    <input type="button" id="btncancel" runat="server" value="Cancel Bill" />
                    <input type="button" id="btload" runat="server" value="Load" style="display: none;" />
                    <input type="button" id="btrptclear" runat="server" value="Reset" style="display: none;" />
                </p>
                <div id="divbillsearch" runat="server" style="display: none;">
                    Date <input type="text" id="txtBillDate" runat="server" placeholder="dd/MM/yyyy" />
                    Bill# <input type="text" id="txtSbillno" runat="server" />
                    Name <input type="text" id="txtSname" runat="server" />
                    Net Amount <input type="text" id="txtSnetamt" runat="server" />
                    <input type="button" id="btnBsearch" runat="server" value="Search" onclick="BillSearch();" />
                    <input type="button" id="btnclear" runat="server" value="Clear" onclick="BillClear();" />
                    <div id="billlist"></div>
                    <input type="button" id="btnbok" runat="server" value="OK" onclick="BillOk();" />
                    <input type="button" id="btnbclose" runat="server" value="Close" onclick="Setwindow();" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
