Imports System.Globalization
Imports System.IO
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Helpers shared by the pages: the error log, client scripts and date parsing.
    ''' </summary>
    Public Class GenFunction
        ''' <summary>
        ''' Appends a dated line with the message and the exception to App_Data/ErrorLog.txt.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal formName As String, ByVal userCode As String)
            Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2} {3} {4}", Now, message, formName, userCode, ex)
            File.AppendAllText(HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt"), line & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Registers the script with its own key, wrapped in a document-ready handler when
        ''' addScriptTag is True, as the page's own RunScript does.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag Then
                Script = "$(document).ready(function() {   " + Script + "});"
            End If
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), System.DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
        End Sub

        ''' <summary>
        ''' Parses the text exactly in the given format; False when it is no such date.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function
    End Class
End Namespace
