Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Carries one room assignment; uscode is stored as assignedby and mhcode matches the visit's
    ''' hocode.
    ''' </summary>
    Public Class AssignroomDto
        Public Property uscode As String
        Public Property dcode As String
        Public Property pcode As String
        Public Property rcode As String
        Public Property vscode As String
        Public Property mhcode As String
    End Class
End Namespace
