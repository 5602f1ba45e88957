
Public Class LocalizerTests
    ' A form's captions come from its section of the module's language file in the install's
    ' LanguageFiles folder, read into the string bag when the form loads its strings.
    <Fact> Public Sub LoadInitStrings_TakesCaptionsFromTheLanguageFile()
        Dim lanFile = New SystemUtilityDNET.clsIniFile().ini_get("InstallationInfo", "InstalledPath", "") & "/LanguageFiles/T028_9.lan"
        IO.File.WriteAllText(lanFile, "[Captions]" & vbCrLf & "frmT028.lblName="">Name in file""" & vbCrLf)
        Try
            Dim frm As New Form With {.Name = "frmT028"}
            Dim lbl As New Label With {.Name = "lblName", .Text = "Name in code"}
            frm.Controls.Add(lbl)
            CompassErrorsDNET.Internationalization.SetI8NModule("T028", "Captions")
            CompassErrorsDNET.Internationalization.LoadInitStrings(frm, True)
            Assert.Equal("Name in file", lbl.Text)
        Finally
            IO.File.Delete(lanFile)
        End Try
    End Sub
End Class
