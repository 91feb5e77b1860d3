Imports System.Configuration
Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql
Namespace Cylaza.Mediware.CAS.Core
    Public Class OpConsultBLL
        Public Sub Assignroom(ByVal dto As AssignroomDto)
            Assign(dto, "Arrived")
        End Sub
        Public Sub AssignroomConsulted(ByVal dto As AssignroomDto)
            Assign(dto, "Consulted")
        End Sub
        ''' <summary>
        ''' Returns the name of another patient holding dto.rcode at the same hospital on the same
        ''' day as visit dto.vscode, else "No One"; e.g. if room R9 is held by another visit that
        ''' day, that patient's name comes back, while a holder only on the previous day yields "No
        ''' One".
        ''' </summary>
        Public Function Checkroom(ByVal dto As AssignroomDto) As String
            Dim holder As DataTable = Query("SELECT o.patientname FROM opvisit o JOIN opvisit v ON v.hocode = o.hocode AND v.visitdate = o.visitdate WHERE v.vscode = @p0 AND v.hocode = @p1 AND o.roomcode = @p2 AND o.vscode <> v.vscode", dto.vscode, dto.mhcode, dto.rcode)
            If holder.Rows.Count = 0 Then Return "No One"
            Return holder.Rows(0)("patientname")
        End Function
        Public Function GetAppointments(ByVal hocode As String, ByVal opdcode As String, ByVal status As String, ByVal visitdate As String) As DataTable
            Return Query("SELECT * FROM opvisit WHERE hocode = @p0 AND opdcode = @p1 AND status = @p2 AND visitdate = CAST(@p3 AS date) ORDER BY vscode", hocode, opdcode, status, visitdate)
        End Function
        ''' <summary>
        ''' The status filter makes Assignroom touch only Arrived visits and AssignroomConsulted
        ''' only Consulted ones; a mismatch updates no rows and raises no error.
        ''' </summary>
        Private Sub Assign(ByVal dto As AssignroomDto, ByVal status As String)
            Query("UPDATE opvisit SET roomcode = @p0, doctorcode = @p1, assignedby = @p2 WHERE vscode = @p3 AND patientcode = @p4 AND hocode = @p5 AND status = @p6", dto.rcode, dto.dcode, dto.uscode, dto.vscode, dto.pcode, dto.mhcode, status)
        End Sub
        Private Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using adapter As New NpgsqlDataAdapter(sql, ConfigurationManager.ConnectionStrings("OPD").ConnectionString)
                For i As Integer = 0 To values.Length - 1
                    adapter.SelectCommand.Parameters.AddWithValue("p" & i, values(i))
                Next
                Dim table As New DataTable
                adapter.Fill(table)
                Return table
            End Using
        End Function
    End Class
End Namespace
