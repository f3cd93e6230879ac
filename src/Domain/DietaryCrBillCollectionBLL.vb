Imports System.Configuration
Imports System.Web
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Serves the credit-bill collection page from a PostgreSQL database: outstanding bills, saved
    ''' receipts, client search, and saving or cancelling a receipt. Each public method opens its
    ''' own connection through Connect and builds its parameters with Command; reads go through Fill
    ''' into a DataTable. What is due on a bill is never stored. BillSql derives it from the lines
    ''' of receipts not marked cancelled, so saving a receipt lowers it and CancelBill restores it.
    ''' </summary>
    Public Class DietaryCrBillCollectionBLL
        ' Credit bills with what is still due on them: the amount less what receipts that are not cancelled collected.
        Private Const BillSql As String = "SELECT b.*, b.amount - COALESCE((SELECT SUM(l.prn_amount) FROM receipt_lines l JOIN receipts r ON r.prc_slno = l.prc_slno " &
            "WHERE l.cmc_slno = b.cmc_slno AND r.prc_cancel <> 'C'), 0) AS amtdue FROM credit_bills b"
        Private Const BillColumns As String = "SELECT to_char(x.cmd_date, 'DD/MM/YYYY') AS cmd_date, x.cm_no, x.pt_no, x.em_code, x.cmc_name, x.amtdue, x.cmc_slno"
        ''' <summary>
        ''' The next number is the highest pr_no as an integer plus one, padded to six digits, so 41
        ''' gives 000042. MAX makes this an aggregate, so it yields one row even when receipts is
        ''' empty, and COALESCE then gives 000001.
        ''' </summary>
        Private Const NextReceiptNo As String = "lpad((COALESCE(MAX(pr_no::int), 0) + 1)::text, 6, '0')"

        ' A client's outstanding credit bills; strPredicate filters them on pt_no, em_code or cu_code.
        Public Function LoadCanbill(ByVal strPredicate As String) As DataTable
            ' A bill of 100 with live receipts of 30 and 20 has amtdue 50 and is listed, and once
            ' it is fully collected it drops out. The predicate is bracketed so that an OR inside
            ' it stays under amtdue > 0.
            Return Fill(BillColumns & " FROM (" & BillSql & ") x WHERE x.amtdue > 0" & IIf(strPredicate <> "", " AND (" & strPredicate & ")", "") & " ORDER BY x.cmc_slno")
        End Function

        ' Saved receipts; strPredicate filters them on prd_date, pr_no, cuc_name, prn_amount or prc_type.
        Public Function Loadbill(ByVal strPredicate As String) As DataTable
            Return Fill("SELECT to_char(prd_date, 'DD/MM/YYYY') AS prd_date, pr_no, prc_type, cuc_name, prn_amount, usc_name, prc_cancel, prc_slno, cu_code " &
                "FROM (SELECT r.*, c.cuc_name, u.usc_name FROM receipts r JOIN clients c ON c.cu_code = r.cu_code JOIN users u ON u.us_code = r.us_code) x" &
                IIf(strPredicate <> "", " WHERE " & strPredicate, "") & " ORDER BY prc_slno")
        End Function

        ' The clients whose name holds the text typed.
        Public Function LoadClients(ByVal name As String) As DataTable
            Return Fill("SELECT cu_code, cuc_name FROM clients WHERE UPPER(cuc_name) LIKE '%' || UPPER(@p0) || '%' ORDER BY cuc_name", name)
        End Function

        Public Function GetReceiptNo() As String
            ' The number is not reserved. SaveCrBillColl computes its own number at insert time,
            ' so a receipt saved in between makes the two differ.
            Return Fill("SELECT " & NextReceiptNo & " FROM receipts").Rows(0)(0)
        End Function

        ' Saves a receipt, with the next receipt number and the signed-in user, and its lines in one transaction.
        Public Function SaveCrBillColl(ByVal hdr As Core.DietaryCrBillCollectionDto, ByVal details As List(Of Core.DietaryCrBillCollectionDetlDto)) As Boolean
            ' The connection and transaction are disposed together. When Commit is not reached,
            ' disposing the transaction rolls back the header and any lines already inserted.
            Using con As NpgsqlConnection = Connect(), tx As NpgsqlTransaction = con.BeginTransaction()
                Try
                    ' RETURNING hands back the new prc_slno, which each line below stores to link
                    ' it to this header. The user code comes from the session.
                    Dim prcSlno As Object = Command(con, "INSERT INTO receipts (pr_no, prd_date, prc_type, cu_code, pt_no, prn_amount, ou_code, finyear, us_code) SELECT " & NextReceiptNo &
                        ", CURRENT_DATE, @p0, @p1, @p2, @p3, @p4, @p5, @p6 FROM receipts RETURNING prc_slno",
                        hdr.PRC_TYPE, hdr.CU_CODE, hdr.PT_NO, hdr.PRN_AMOUNT, hdr.OU_CODE, hdr.FINYEAR, HttpContext.Current.Session("UserCode")).ExecuteScalar()
                    For Each detl As Core.DietaryCrBillCollectionDetlDto In details
                        Command(con, "INSERT INTO receipt_lines (prc_slno, cmc_slno, prn_amount) VALUES (@p0, @p1, @p2)", prcSlno, detl.CMC_SLNO, detl.PRN_AMOUNT).ExecuteNonQuery()
                    Next
                    tx.Commit()
                    Return True
                Catch ex As Exception
                    Dim objGen As New GenFunction
                    ' The failure is logged and reported only as False, so the caller cannot tell
                    ' which step failed.
                    objGen.AddToLogFile("Method : SaveCrBillColl , Exception: " & ex.Message, ex, "", "")
                    Return False
                End Try
            End Using
        End Function

        ' The bills of one saved receipt, with what that receipt collected on each.
        Public Function GetBillDetails(ByVal cucode As String, ByVal billslno As String) As DataTable
            ' amtdue here is what is due now after all live receipts, this one included, while
            ' collectedamt is this receipt's own line. CInt throws if billslno is not a number.
            Return Fill(BillColumns & ", l.prn_amount AS collectedamt FROM (" & BillSql & ") x JOIN receipt_lines l ON l.cmc_slno = x.cmc_slno " &
                "JOIN receipts r ON r.prc_slno = l.prc_slno WHERE r.cu_code = @p0 AND r.prc_slno = @p1 ORDER BY x.cmc_slno", cucode, CInt(billslno))
        End Function

        ' Marks a receipt cancelled; True when one was.
        Public Function CancelBill(ByVal billslno As String) As Boolean
            Using con As NpgsqlConnection = Connect()
                ' The condition on prc_cancel makes a second cancel update no row, so it returns
                ' False.
                Return Command(con, "UPDATE receipts SET prc_cancel = 'C' WHERE prc_slno = @p0 AND prc_cancel <> 'C'", CInt(billslno)).ExecuteNonQuery() > 0
            End Using
        End Function

        Private Shared Function Connect() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Dietary").ConnectionString)
            con.Open()
            Return con
        End Function

        ' A command whose values p0, p1, ... are passed as parameters.
        Private Shared Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                ' The value at position i becomes parameter pi, matching @pi in the SQL. Nothing
                ' is sent as DBNull, so the column gets SQL NULL.
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Private Shared Function Fill(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Connect()
                Call New NpgsqlDataAdapter(Command(con, sql, values)).Fill(dt)
            End Using
            Return dt
        End Function
    End Class
End Namespace
