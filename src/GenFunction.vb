Imports System.Configuration
Imports System.IO
Imports System.Web.Hosting

Namespace Cylaza.Mediware.CAS
    Public Class GenFunction
        ' Appends one entry to the log file named by the LogFile setting of Web.config.
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal info1 As String, ByVal info2 As String)
            Dim logFile As String = HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile"))
            Directory.CreateDirectory(Path.GetDirectoryName(logFile))
            File.AppendAllText(logFile, DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & message & Environment.NewLine & ex.ToString() & Environment.NewLine & info1 & info2 & Environment.NewLine)
        End Sub
    End Class
End Namespace
