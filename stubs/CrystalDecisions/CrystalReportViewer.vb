' A stand-in for the report viewer: it loads no report and opens no database. RefreshReport shows
' the report file and the log-on it was given, and an Export button only when ShowExportButton is set.

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits Control

        Public Property ActiveViewIndex As Integer
        Public Property DisplayGroupTree As Boolean
        Public Property ReportSource As Object
        Public Property ShowExportButton As Boolean
        Public Property ShowGroupTreeButton As Boolean
        Public ReadOnly Property LogOnInfo As New CrystalDecisions.Shared.TableLogOnInfos From {New CrystalDecisions.Shared.TableLogOnInfo}

        Public Sub RefreshReport()
            Dim text As String = "Load report failed: " & CStr(ReportSource)
            If System.IO.File.Exists(CStr(ReportSource)) Then
                With LogOnInfo(0).ConnectionInfo
                    text = "Report: " & CStr(ReportSource) & vbCrLf & "Server: " & .ServerName & vbCrLf &
                        "Database: " & .DatabaseName & vbCrLf & "User: " & .UserID
                End With
            End If
            Controls.Clear()
            Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill})
            If ShowExportButton Then Controls.Add(New Button With {.Text = "Export", .Dock = DockStyle.Top})
        End Sub
    End Class

End Namespace
