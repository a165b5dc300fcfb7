Imports System.Configuration
Imports System.Data
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PhysioBLL

        ' The bookings of one machine from FromDate to ToDate, both days included, by date and slot.
        Public Function GetAppointmentForMachine(ByVal MachCode As String, ByVal FromDate As DateTime, ByVal ToDate As DateTime) As DataTable
            Dim dt As New DataTable
            ' The "Physio" connection string is read on every call. Fill opens and closes the
            ' connection itself, so no Open call is needed, and Using disposes it even when the
            ' query throws.
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Physio").ConnectionString)
                Dim cmd As New NpgsqlCommand("SELECT PTC_PREFIX, PTC_NAME, PT_NO, PTC_CONFIRM, BOOK_CANCEL, BOOK_DATE, PROCNAME, BOOK_FRMTIME, BOOK_TOTIME, REMARKS " &
                                             "FROM PHYSIO_BOOKING WHERE MACH_CODE = @MachCode AND BOOK_DATE BETWEEN @FromDate AND @ToDate " &
                                             "ORDER BY BOOK_DATE, BOOK_FRMTIME", con)
                cmd.Parameters.AddWithValue("MachCode", MachCode)
                ' Both bounds are sent as Date values, so only their day part counts. BETWEEN
                ' includes both ends, which is why ToDate's own bookings still appear.
                cmd.Parameters.AddWithValue("FromDate", NpgsqlTypes.NpgsqlDbType.Date, FromDate)
                cmd.Parameters.AddWithValue("ToDate", NpgsqlTypes.NpgsqlDbType.Date, ToDate)
                Dim da As New NpgsqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            ' When no booking matches, the result is an empty table with the selected columns, not
            ' Nothing; database errors reach the caller.
            Return dt
        End Function
    End Class
End Namespace
