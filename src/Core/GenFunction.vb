Imports System.Globalization
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>
        ''' Registers the script to run in the browser, under the script's own text as its key.
        ''' With afterPartialUpdate True it goes through the ScriptManager, so it also runs after
        ''' an async postback; with False through ClientScript, on full page loads only.
        ''' </summary>
        Public Sub RunScript(page As Page, script As String, afterPartialUpdate As Boolean)
            If afterPartialUpdate Then
                ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
            Else
                page.ClientScript.RegisterStartupScript(page.GetType(), script, script, True)
            End If
        End Sub

        ''' <summary>
        ''' Parses text exactly in the given pattern with the invariant culture.
        ''' </summary>
        Public Function ConvertToDate(text As String, ByRef result As Date, pattern As String) As Boolean
            Return Date.TryParseExact(text, pattern, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function
    End Class
End Namespace
