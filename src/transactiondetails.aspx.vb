' Shows the stock transaction history for one pharmacy item inside a dialog opened by a parent
' window. On first load, Page_Load sets a default date range, stores the item code from the query
' string in hidItem, and sets the parent dialog's title to the item description. When the user
' clicks Show with query type "1", btnShow_Click parses both dates and fills four grids from
' PharmacyStoreBLL for hidItem's code and that range: purchase orders, purchases, purchase
' returns, and outlet issues and returns. Both handlers log any exception; btnShow_Click also
' shows a warning through ShowError.
Imports clsDataAccess
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Drawing.ColorConverter
Imports System.Drawing.Imaging
Imports System.Security
Imports Cylaza.Sysatro.CAS.Domain

Partial Class PharmacyStore_TransactionDetails
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared helper that both handlers use for date formatting and parsing, injecting client
    ''' script, and logging.
    ''' </summary>
    Dim objGenFun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            If Not Page.IsPostBack Then
                ' The default from date is 1 April of the previous year, so during 2024 it becomes
                ' "01/04/2023".
                txtFrmDate.Value = "01/04/" & (Now.Year - 1).ToString
                txtToDate.Value = objGenFun.GetDateString(DateTime.Now, "dd/MM/yyyy")

                Dim strHeader As Object = Nothing
                ' hidItem carries the item code across postbacks, so btnShow_Click reads it from
                ' there rather than from the query string.
                hidItem.Value = Trim(Request("itemcode"))

                If Len(hidItem.Value) > 0 Then
                    ' Takes itc_desc from the first returned row. If the lookup returns no rows,
                    ' indexing row 0 throws, the catch logs it, and the title script below never
                    ' runs.
                    strHeader = New PharmacyStoreBLL().GetItemName(Trim(Request("itemcode")))(0)("itc_desc")
                End If


                ' strHeader is still Nothing when no itemcode was supplied, which gives the plain
                ' title.
                If Not IsNothing(strHeader) Then
                    ' The description is HTML-encoded because jQuery's html() inserts the title as
                    ' markup.
                    strHeader = "Transaction Details [" & "<span style='color:maroon;'> Item : " & System.Web.HttpUtility.HtmlEncode(Trim(strHeader)) & "</span> ]"
                Else
                    strHeader = "Transaction Details"
                End If

                ' JavaScriptStringEncode stops quotes in the title from ending the single-quoted
                ' script literal. The script writes to the parent window's dialog title, so the
                ' page only gets a title when it runs inside a jQuery UI dialog of its parent.
                objGenFun.RunScript(Me, " window.parent.$('.ui-dialog-title').html('" & System.Web.HttpUtility.JavaScriptStringEncode(strHeader.ToString()) & "');", True)

            End If

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl + "", ex, "", "")
        End Try

    End Sub

    Protected Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Dim dtResult, dtItemDetails As New DataTable
        Dim BLL As PharmacyStoreBLL
        Dim dtPurchaseOrder As New DataTable
        Dim dtPurchase, dtPurchaseRtn, dtOutletIssueRtn As New DataTable
        Dim dtFrmDate As DateTime
        Dim dtToDate As DateTime

        Try
            BLL = New PharmacyStoreBLL

            divBckg.Visible = False

            ' Only query type "1" is handled; any other selection leaves the grids and their title
            ' divs as they were.
            Select Case DRPQryItem.SelectedValue

                Case "1" 'purchase order history
                    ' Both dates must parse as dd/MM/yyyy. An invalid date throws, and the catch
                    ' turns it into a log entry and the "Failed to retrieve" warning before any
                    ' grid is rebound.
                    If Not objGenFun.ConvertToDate(txtFrmDate.Value, dtFrmDate, "dd/MM/yyyy") Then
                        Throw New Exception("Invalid From Date")
                    End If

                    If Not objGenFun.ConvertToDate(txtToDate.Value, dtToDate, "dd/MM/yyyy") Then
                        Throw New Exception("Invalid To Date")
                    End If

                    dtPurchaseOrder.Columns.Add("Supplier Code")
                    dtPurchaseOrder.Columns.Add("Supplier Name")
                    dtPurchaseOrder.Columns.Add("Order Qty")
                    dtPurchaseOrder.Columns.Add("Free Qty")
                    dtPurchaseOrder.Columns.Add("Pending Qty")
                    dtPurchaseOrder.Columns.Add("Pending Free")
                    dtPurchaseOrder = BLL.GetPurchaseOrderTransactions(dtFrmDate, dtToDate, hidItem.Value)

                    If dtResult.Rows.Count > 0 Then
                        grdPOresult.DataSource = dtPurchaseOrder
                    Else
                        grdPOresult.DataSource = dtPurchaseOrder
                    End If
                    ' Each title div is shown right after its grid is bound. A failure partway
                    ' through leaves the earlier grids refreshed and the later ones unchanged.
                    grdPOresult.DataBind()

                    DivPotitle.Visible = True

                    dtPurchase.Columns.Add("Supplier Code")
                    dtPurchase.Columns.Add("Supplier Name")
                    dtPurchase.Columns.Add("Purchase Qty")
                    dtPurchase.Columns.Add("Free Qty")

                    dtPurchase = BLL.GetPurchaseTransactionsDtls(dtFrmDate, dtToDate, hidItem.Value)

                    If dtResult.Rows.Count > 0 Then
                        grdPurchaseResult.DataSource = dtPurchase
                    Else
                        grdPurchaseResult.DataSource = dtPurchase
                    End If
                    grdPurchaseResult.DataBind()

                    DivPurchasetitle.Visible = True

                    dtPurchaseRtn.Columns.Add("Supplier Code")
                    dtPurchaseRtn.Columns.Add("Supplier Name")
                    dtPurchaseRtn.Columns.Add("Return Qty")

                    dtPurchaseRtn = BLL.GetPurchaseReturnDtls(dtFrmDate, dtToDate, hidItem.Value)

                    If dtResult.Rows.Count > 0 Then
                        grdReturnResult.DataSource = dtPurchaseRtn
                    Else
                        grdReturnResult.DataSource = dtPurchaseRtn
                    End If
                    grdReturnResult.DataBind()

                    DivReturntitle.Visible = True

                    dtOutletIssueRtn.Columns.Add("Outlet Code")
                    dtOutletIssueRtn.Columns.Add("Outlet Name")
                    dtOutletIssueRtn.Columns.Add("Issued Qty")
                    dtOutletIssueRtn.Columns.Add("Returned Qty")

                    ' All four queries use the same parsed range and hidItem code. Issued and
                    ' returned outlet quantities come back together in one table.
                    dtOutletIssueRtn = BLL.GetOutletIssueReturnDtls(dtFrmDate, dtToDate, hidItem.Value)

                    If dtResult.Rows.Count > 0 Then
                        grdIssueReturnResult.DataSource = dtOutletIssueRtn
                    Else
                        grdIssueReturnResult.DataSource = dtOutletIssueRtn
                    End If
                    grdIssueReturnResult.DataBind()

                    DivIssueReturntitle.Visible = True

            End Select

        Catch ex As Exception
            ' The log entry records the method name, the exception message and the raw URL of the
            ' request.
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl + "", ex, "", "")
            ' The user sees only a generic warning; the exception details go only to the log.
            objGenFun.RunScript(Me, "ShowError('Warning','Failed to retrieve');", True)
        End Try
    End Sub
End Class
