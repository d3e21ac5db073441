Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PatientLogBLL

        ''' <summary>
        ''' Returns the patient's test bills from the start of fromdate to the end of todate, oldest
        ''' first; the quoted aliases keep the DataTable column names upper case.
        ''' </summary>
        Public Function gettestbills(ByVal PT_NO As String, ByVal fromdate As Date, ByVal todate As Date) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                ' Adding 1 to a PostgreSQL date gives the next day, so a todate of 10/03/2025
                ' admits bills before 11/03/2025 00:00, which includes the whole to-day.
                Using cmd As New NpgsqlCommand("SELECT prddate AS ""PRDDATE"", pdcdesc AS ""PDCDESC"", prnqty AS ""PRNQTY"", docname AS ""DOCNAME"", mark AS ""MARK"" " &
                                               "FROM testbill WHERE pt_no = @pt_no AND prddate >= @fromdate AND prddate < @todate + 1 ORDER BY prddate", con)
                    cmd.Parameters.AddWithValue("pt_no", NpgsqlTypes.NpgsqlDbType.Varchar, If(PT_NO, ""))
                    cmd.Parameters.AddWithValue("fromdate", NpgsqlTypes.NpgsqlDbType.Date, fromdate.Date)
                    cmd.Parameters.AddWithValue("todate", NpgsqlTypes.NpgsqlDbType.Date, todate.Date)
                    Using da As New NpgsqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function
    End Class
End Namespace
