' Lists one machine's appointments over a date range in a grid, narrowed by a type code. Page_Load
' checks the session and then, on the first request only, passes query-string values to
' FillAppointments. FillAppointments parses both dates, fetches the rows, rewrites each patient
' name, chooses a filtered view and binds it. The grid's row-bound handler then moves the header
' row into the table head.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI.HtmlControls

Partial Class Radiology_AppointmentDetails
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing session value has length zero, so it also redirects. A one-argument Redirect
        ' ends the response, so nothing below runs.
        If Len(Session("UserCode")) <= 0 Then
            Response.Redirect("ErrorForm.aspx?Message=Session Expired.")
        End If

        If Not IsPostBack Then
            FillAppointments(Request("Equipment"), Request("FromDate"), Request("ToDate"), Request("Type"))
        End If
    End Sub

    Private Sub FillAppointments(ByVal MachCode As String, ByVal sFromDate As String, ByVal sTodate As String, ByVal sType As String)
        Dim objPhysio As New PhysioBLL
        Dim dt As New DataTable
        Dim objgen As New GenFunction
        Dim dtFromDate As DateTime
        Dim dtTodate As DateTime
        Dim i As Integer
        Try
            ' Both dates must match the day/month/year pattern exactly. A failure writes a message
            ' and skips binding.
            If Not objgen.ConvertToDate(sFromDate, dtFromDate, "dd/MM/yyyy") Then
                Response.Write("Invalid From Date.")
                Exit Sub
            End If
            If Not objgen.ConvertToDate(sTodate, dtTodate, "dd/MM/yyyy") Then
                Response.Write("Invalid To Date.")
                Exit Sub
            End If

            dt = objPhysio.GetAppointmentForMachine(MachCode, dtFromDate, dtTodate)

            For i = 0 To dt.Rows.Count - 1
                ' Only the prefix text before its first dot is kept. For example, prefix "Mr." and
                ' name " ABC " become "Mr. ABC", while a prefix with no dot is used whole.
                dt.Rows(i)("PTC_NAME") = dt.Rows(i)("PTC_PREFIX").ToString().Split("."c)(0) & ". " & Trim(CStr(dt.Rows(i)("PTC_NAME")))
            Next

            ' When no row matches a filter, the grid is bound to an empty view; an unlisted type
            ' leaves the grid without data.
            Select Case sType
                Case "APP"
                    grdApp.DataSource = New DataView(dt, "[BOOK_CANCEL]='N'", "", DataViewRowState.CurrentRows)
                Case "TOT"
                    grdApp.DataSource = dt
                Case "NEW"
                    ' NEW keeps uncancelled rows whose PT_NO is null.
                    grdApp.DataSource = New DataView(dt, "[PT_NO] is null and [BOOK_CANCEL]='N'", "", DataViewRowState.CurrentRows)
                Case "CON"
                    grdApp.DataSource = New DataView(dt, "[PTC_CONFIRM]='Y' and [BOOK_CANCEL]='N'", "", DataViewRowState.CurrentRows)
                Case "CAN"
                    grdApp.DataSource = New DataView(dt, "[BOOK_CANCEL]='Y'", "", DataViewRowState.CurrentRows)
            End Select
            grdApp.DataBind()
        Catch ex As Exception
            ' Any failure in fetching, renaming or binding ends here with this one message.
            Response.Write("Failed to Retrieve Appointments.")
        End Try
    End Sub

    Protected Sub grdApp_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grdApp.RowDataBound

        If e.Row.RowType = DataControlRowType.Header Then

            ' Places the header row in a thead section instead of the body.
            e.Row.TableSection = TableRowSection.TableHeader

        End If

    End Sub
End Class
