Imports System.Globalization
Imports System.IO
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Helpers the pages share: session check, date text, client scripts and the error log.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Sends a browser with no signed-in user to the sign-in page set by SIGN_IN_URL.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If String.IsNullOrEmpty(CStr(context.Session("UserCode"))) Then
                context.Response.Redirect(ConfigurationManager.AppSettings("SIGN_IN_URL"), True)
            End If
        End Sub

        Public Function GetDateString(ByVal dtDate As Date, ByVal sFormat As String) As String
            Return dtDate.ToString(sFormat, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Parses sText exactly in sFormat into dtResult. Text that does not parse returns False
        ''' and leaves dtResult as it was.
        ''' </summary>
        Public Function ConvertToDate(ByVal sText As String, ByRef dtResult As Date, ByVal sFormat As String) As Boolean
            Dim dtParsed As Date
            If Not Date.TryParseExact(sText, sFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dtParsed) Then Return False
            dtResult = dtParsed
            Return True
        End Function

        ''' <summary>
        ''' Registers the script to run in the browser after a full or a partial postback. Each
        ''' call gets its own key, so every script of a request runs, in the order registered.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal sScript As String, ByVal bOnReady As Boolean)
            ' bOnReady True: the script restyles the page's own elements, so it waits until the page is ready.
            If bOnReady Then sScript = "$(function () {" & sScript & "});"
            ScriptManager.RegisterStartupScript(page, page.GetType(), Guid.NewGuid().ToString(), sScript, True)
        End Sub

        ''' <summary>
        ''' Appends a dated entry to the log file set by LOG_FILE. It never throws.
        ''' </summary>
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sDetail1 As String, ByVal sDetail2 As String)
            Try
                Dim sPath As String = If(ConfigurationManager.AppSettings("LOG_FILE"), "~/App_Data/Error.log")
                File.AppendAllText(HostingEnvironment.MapPath(sPath), String.Format("[{0:yyyy-MM-dd HH:mm:ss}] {1} {2} {3}{4}{5}{4}", Date.Now, sMessage, sDetail1, sDetail2, Environment.NewLine, ex))
            Catch
            End Try
        End Sub

    End Class

End Namespace
