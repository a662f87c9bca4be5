' Stand-in for the hospital system's sign-in, which is not part of this project. It takes the
' user, clinic (an MH_code) and outlet (an ou_code), puts them into the session as that sign-in
' does and opens the department-approval list. No password, no user table.
Imports System.Web.SessionState

Public Class SignInStub
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If String.IsNullOrEmpty(context.Request("UserCode")) Then
            context.Response.Write("<form>User <input name='UserCode'> Clinic <input name='HoCode'>" &
                                   " Outlet <input name='IndentOutletCode'> <input type='submit' value='Sign in'></form>")
            Return
        End If
        For Each sName As String In {"UserCode", "HoCode", "IndentOutletCode"}
            context.Session(sName) = context.Request(sName)
        Next
        context.Response.Redirect("~/Indent/DepartmentApproval.aspx", False)
    End Sub

End Class
