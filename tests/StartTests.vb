''' <summary>
''' With the site stopped and two module exes already in the install folder, checks that start-up
''' shows no message box, disables just those two modules' boxes, and keeps Install disabled until a
''' box is ticked.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartDisablesTheModulesAlreadyInTheFolder()
        Using site As New Site()
            site.Stop()
            File.WriteAllText(site.Installed("Focus_Exports.exe"), "")
            File.WriteAllText(site.Installed("Focus_Accounts.exe"), "")
            Dim form As New frmMain()
            Dim seen As List(Of String) = Site.Pump(AddressOf form.Show, Function(boxes) form.Visible)

            Assert.Empty(seen)
            Assert.Equal("Installing Components", form.Text)
            Dim disabled = form.Panel2.Controls.OfType(Of CheckBox)().Where(Function(box) Not box.Enabled).Select(Function(box) box.Name)
            Assert.Equal(13, form.Panel2.Controls.OfType(Of CheckBox)().Count())
            Assert.Equal({"chkBilling", "chkExport"}, disabled.OrderBy(Function(name) name))
            Assert.False(form.btnInstall.Enabled)
            form.chkIGM.Checked = True
            Assert.True(form.btnInstall.Enabled)
            form.Close()
        End Using
    End Sub
End Class
