''' <summary>
''' Shows a letter form without setting registration and checks that its viewer points at
''' output.rpt, hides Export, and logs on to reportguru.mdb as admin.
''' </summary>
Public Class LetterTests

    <Fact>
    Public Sub UnregisteredLetterShowsOutputRptWithoutExport()
        Using f As New letter
            f.Show()
            Dim viewer = CType(f.Controls("CrystalReportViewer1"), CrystalReportViewer)
            ' The report path is built with "/" and the database path with "\", and each assertion
            ' needs its exact form.
            Assert.Equal(Application.StartupPath & "/output.rpt", viewer.ReportSource)
            Assert.False(viewer.ShowExportButton)
            With viewer.LogOnInfo(0).ConnectionInfo
                Assert.Equal(Application.StartupPath & "\reportguru.mdb", .ServerName)
                Assert.Equal(Application.StartupPath & "\reportguru.mdb", .DatabaseName)
                Assert.Equal("admin", .UserID)
            End With
        End Using
    End Sub

End Class
