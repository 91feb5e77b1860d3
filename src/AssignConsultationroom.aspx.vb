Imports System.Web.HttpContext
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Services.WebMethodAttribute
Imports Cylaza.Mediware.CAS.Core
Partial Class OP_AssignConsultationroom
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Lets client script assign a room for a patient visit through two shared web methods that
    ''' fill an AssignroomDto from their arguments and the session's UserCode and HoCode, then hand
    ''' it to OpConsultBLL. One assigns directly; the other first asks Checkroom and assigns only
    ''' when the answer is "No One". Both catch every failure, log it through GenFunction with the
    ''' method name and request URL, and return False, which the String return type turns into
    ''' "False". Page loads go through this field's CheckSession.
    ''' </summary>
    Dim objGenFun As New GenFunction
    <WebMethod()> _
    Public Shared Function assignRoom(ByVal rcode As String, ByVal pcode As String, ByVal vscode As String, ByVal dcode As String) As String
        Try
            ' A missing UserCode throws into the catch below, so the caller gets "False" rather
            ' than an error response.
            If Current.Session("UserCode") Is Nothing Then Throw New UnauthorizedAccessException
            Dim AssignroomDto As New AssignroomDto
            Dim objBLL As New OpConsultBLL
            AssignroomDto.uscode = Current.Session("UserCode")
            AssignroomDto.dcode = dcode
            AssignroomDto.pcode = pcode
            AssignroomDto.rcode = rcode
            AssignroomDto.vscode = vscode
            AssignroomDto.mhcode = Current.Session("HoCode")
            objBLL.Assignroom(AssignroomDto)
            Return "Success"

        Catch ex As Exception
            Dim objException As New GenFunction
            objException.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
    <WebMethod()> _
    Public Shared Function assignRoomconsulted(ByVal rcode As String, ByVal pcode As String, ByVal vscode As String, ByVal dcode As String) As String
        Try
            If Current.Session("UserCode") Is Nothing Then Throw New UnauthorizedAccessException
            Dim AssignroomDto As New AssignroomDto
            Dim objBLL As New OpConsultBLL
            Dim check As String
            AssignroomDto.uscode = Current.Session("UserCode")
            AssignroomDto.dcode = dcode
            AssignroomDto.pcode = pcode
            AssignroomDto.rcode = rcode
            AssignroomDto.vscode = vscode
            AssignroomDto.mhcode = Current.Session("HoCode")
            check = objBLL.Checkroom(AssignroomDto)
            ' Checkroom's answer decides the path: only the exact text "No One" leads to
            ' assignment, and any other text is passed back unchanged so the client can show it.
            If check = "No One" Then
                objBLL.AssignroomConsulted(AssignroomDto)
                Return "Success"
            Else
                Return check
            End If
        Catch ex As Exception
            Dim objException As New GenFunction
            objException.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objGenFun.CheckSession()
    End Sub
End Class
