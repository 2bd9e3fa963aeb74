''' <summary>
''' Form that shows a Crystal report from the startup folder, choosing the report file by
''' valid_registration and pointing the first logon entry at the local reportguru.mdb before
''' refreshing.
''' </summary>
Public Class letter
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub


    Private Sub letter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim filename
        ' When registered, output2.rpt loads with the export button enabled; otherwise output.rpt
        ' loads and the export setting is left untouched.
        If valid_registration Then
            filename = "output2.rpt"
            CrystalReportViewer1.ShowExportButton = True
        Else
            filename = "output.rpt"
        End If
        CrystalReportViewer1.ReportSource = Application.StartupPath + "/" & filename
        ' Server and database name both take the full .mdb file path beside the executable.
        CrystalReportViewer1.LogOnInfo(0).ConnectionInfo.ServerName = Application.StartupPath + "\reportguru.mdb"
        CrystalReportViewer1.LogOnInfo(0).ConnectionInfo.DatabaseName = Application.StartupPath + "\reportguru.mdb"
        CrystalReportViewer1.LogOnInfo(0).ConnectionInfo.UserID = "admin"
        ' Runs after the source and logon are set, so the report loads with them.
        CrystalReportViewer1.RefreshReport()
        CrystalReportViewer1.Refresh()
    End Sub
End Class
