Imports System.Configuration
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

  Public Class GenFunction

    ''' <summary>Appends the message and the exception to the log file named by the LogFile setting (relative to the site root).</summary>
    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal Unused1 As String, ByVal Unused2 As String)
      Dim LogFile As String = Path.Combine(HttpRuntime.AppDomainAppPath, ConfigurationManager.AppSettings("LogFile"))
      Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
      File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & Environment.NewLine & ex.ToString & Environment.NewLine)
    End Sub

    ''' <summary>Has the browser run Script after this postback, partial postbacks of an UpdatePanel included.</summary>
    Public Sub RunScript(ByVal Pg As Page, ByVal Script As String, ByVal Unused As Boolean)
      ' Scripts registered in one postback are rendered one after the other: end each one.
      If Not Script.TrimEnd.EndsWith(";") Then Script &= ";"
      ScriptManager.RegisterStartupScript(Pg, Pg.GetType, Guid.NewGuid.ToString, Script, True)
    End Sub

  End Class

End Namespace
