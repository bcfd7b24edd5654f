Namespace Cylaza.Sysatro.CAS.Domain

    ' The store's queries. The transaction queries take the item and a date range, both ends included.
    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' The code must match itc_code exactly. An unknown code gives an empty collection, so a
        ''' caller that reads the first row has to check Count first.
        ''' </summary>
        Public Function GetItemName(ByVal strItemCode As String) As DataRowCollection
            Return clsDataAccess.GetDataTable("SELECT itc_code, itc_desc FROM item_master WHERE itc_code = @p0", strItemCode).Rows
        End Function

        ' Pending is what was ordered less what was received against the same order.
        Public Function GetPurchaseOrderTransactions(ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strItemCode As String) As DataTable
            ' Receipts are summed per order and item before the LEFT JOIN, so several receipts
            ' against one order line cannot repeat that line in the sums. An order with no receipt
            ' counts as fully pending through COALESCE. Only the order date is filtered, so a
            ' receipt dated after dtTo still lowers the pending amount. For example, orders of 10
            ' (free 2) and 5 (free 0) against receipts of 6 (free 1) and 5 give Order 15, Free 2,
            ' Pending 4, Pending Free 1.
            Return clsDataAccess.GetDataTable("SELECT s.sup_code AS ""Supplier Code"", s.sup_name AS ""Supplier Name"", SUM(o.qty) AS ""Order Qty"", SUM(o.free_qty) AS ""Free Qty"", " &
                "SUM(o.qty - COALESCE(r.qty, 0)) AS ""Pending Qty"", SUM(o.free_qty - COALESCE(r.free_qty, 0)) AS ""Pending Free"" " &
                "FROM po_line o JOIN supplier s ON s.sup_code = o.sup_code " &
                "LEFT JOIN (SELECT po_no, itc_code, SUM(qty) AS qty, SUM(free_qty) AS free_qty FROM purchase_line GROUP BY po_no, itc_code) r ON r.po_no = o.po_no AND r.itc_code = o.itc_code " &
                "WHERE o.itc_code = @p0 AND o.po_date BETWEEN @p1 AND @p2 GROUP BY s.sup_code, s.sup_name ORDER BY s.sup_code", strItemCode, dtFrom.Date, dtTo.Date)
        End Function

        ''' <summary>
        ''' Rows are chosen by the purchase's own date, not by the date of the order it was received
        ''' against, and are summed per supplier.
        ''' </summary>
        Public Function GetPurchaseTransactionsDtls(ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strItemCode As String) As DataTable
            Return clsDataAccess.GetDataTable("SELECT s.sup_code AS ""Supplier Code"", s.sup_name AS ""Supplier Name"", SUM(p.qty) AS ""Purchase Qty"", SUM(p.free_qty) AS ""Free Qty"" " &
                "FROM purchase_line p JOIN supplier s ON s.sup_code = p.sup_code " &
                "WHERE p.itc_code = @p0 AND p.pur_date BETWEEN @p1 AND @p2 GROUP BY s.sup_code, s.sup_name ORDER BY s.sup_code", strItemCode, dtFrom.Date, dtTo.Date)
        End Function

        ''' <summary>
        ''' The date range applies to the return date, and only quantity is summed.
        ''' </summary>
        Public Function GetPurchaseReturnDtls(ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strItemCode As String) As DataTable
            Return clsDataAccess.GetDataTable("SELECT s.sup_code AS ""Supplier Code"", s.sup_name AS ""Supplier Name"", SUM(p.qty) AS ""Return Qty"" " &
                "FROM purchase_return_line p JOIN supplier s ON s.sup_code = p.sup_code " &
                "WHERE p.itc_code = @p0 AND p.ret_date BETWEEN @p1 AND @p2 GROUP BY s.sup_code, s.sup_name ORDER BY s.sup_code", strItemCode, dtFrom.Date, dtTo.Date)
        End Function

        Public Function GetOutletIssueReturnDtls(ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strItemCode As String) As DataTable
            Return clsDataAccess.GetDataTable("SELECT t.out_code AS ""Outlet Code"", t.out_name AS ""Outlet Name"", SUM(t.issued) AS ""Issued Qty"", SUM(t.returned) AS ""Returned Qty"" FROM (" &
                "SELECT o.out_code, o.out_name, i.qty AS issued, 0 AS returned FROM outlet_issue_line i JOIN outlet o ON o.out_code = i.out_code WHERE i.itc_code = @p0 AND i.iss_date BETWEEN @p1 AND @p2 UNION ALL " &
                "SELECT o.out_code, o.out_name, 0, r.qty FROM outlet_return_line r JOIN outlet o ON o.out_code = r.out_code WHERE r.itc_code = @p0 AND r.ret_date BETWEEN @p1 AND @p2" &
                ") t GROUP BY t.out_code, t.out_name ORDER BY t.out_code", strItemCode, dtFrom.Date, dtTo.Date)
        End Function

    End Class

End Namespace
