Imports System.Web
Imports Cylaza.Mediware.CAS.Core
Public Class OP_AppointmentList
    Inherits System.Web.UI.Page
    Dim objGenFun As New GenFunction
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objGenFun.CheckSession()
    End Sub
    ''' <summary>
    ''' Writes a table of the appointments with the given status, preceded by a script whose assign
    ''' function posts a row's patient, visit and doctor codes and the parent window's room code to
    ''' the page method named by method, then alerts the reply's d value and reloads.
    ''' </summary>
    Protected Sub Show(ByVal status As String, ByVal method As String)
        Dim objBLL As New OpConsultBLL
        Response.Write("<script>function assign(r) { parent.$.ajax({ type: 'POST', url: 'AssignConsultationroom.aspx/" & method & "', contentType: 'application/json', data: JSON.stringify({ rcode: parent.$('#roomcodehidden').val(), pcode: r.p, vscode: r.v, dcode: r.d }), success: function (a) { alert(a.d); location.reload(); } }); }</script>" & _
            "<table><tr><th>Patient</th><th>Doctor</th><th>Room</th></tr>")
        For Each row As DataRow In objBLL.GetAppointments(Request("HOCODE"), Request("OPDCODE"), status, Request("DATE")).Rows
            ' Index order matters: {0} patient, {1} visit, {2} doctor (reused for the Doctor
            ' cell), {3} name, {4} room; the button climbs button, cell, row to pass the row's
            ' dataset.
            Dim cells As String() = Array.ConvertAll({"patientcode", "vscode", "doctorcode", "patientname", "roomcode"}, Function(column) HttpUtility.HtmlEncode(row(column)))
            Response.Write(String.Format("<tr data-p=""{0}"" data-v=""{1}"" data-d=""{2}""><td>{3}</td><td>{2}</td><td>{4}</td><td><button onclick=""assign(this.parentNode.parentNode.dataset)"">Assign</button></td></tr>", cells))
        Next
        Response.Write("</table>")
    End Sub
End Class
