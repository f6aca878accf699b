Imports System.IO
Imports System.Resources
Imports System.Windows.Forms
Imports CommonUtility
Imports Xunit

Public Class ResourceManagerTests

    <Fact>
    Public Sub SetLanguage_SetsTheToolTipsOfTheFormsControls()
        ' A unique folder keeps repeated or parallel runs from sharing one resources file.
        Dim folder = Path.Combine(Path.GetTempPath(), "tips_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' CreateFileBasedResourceManager finds this file by its base name "strings". Each key has
        ' the form ToolTip.<form name>.<control name>.
        Using writer As New ResourceWriter(Path.Combine(folder, "strings.resources"))
            writer.AddResource("ToolTip.frmProject.btnSave", "Saves the project")
            writer.AddResource("ToolTip.frmProject.txtTemp", "Enter the condensing temperature in degrees of the system")
            writer.AddResource("ToolTip.frmProject.cboRef", "Choose the refrigerant that the selected compressors circulate")
            writer.AddResource("ToolTip.frmProject.rdoVI", "Vapor injected compressors")
            writer.AddResource("ToolTip.frmProject.lblNote", "A label gets none")
        End Using
        Dim resources = ResourceManager.CreateFileBasedResourceManager("strings", folder, Nothing)

        Using form As New Form With {.Name = "frmProject"}, panel As New Panel()
            Dim save As New Button With {.Name = "btnSave"}
            Dim temp As New TextBox With {.Name = "txtTemp"}
            Dim refrigerant As New ComboBox With {.Name = "cboRef"}
            Dim metric As New CheckBox With {.Name = "chkMetric"}
            Dim vi As New RadioButton With {.Name = "rdoVI"}
            Dim note As New Label With {.Name = "lblNote"}
            ' Four of the controls sit inside a Panel, so SetLanguage must reach the children of
            ' containers, not only the form's direct controls.
            form.Controls.AddRange({save, panel, note})
            panel.Controls.AddRange({temp, refrigerant, metric, vi})
            ' The form name supplies the middle part of each key, and every tip found is set on
            ' this one ToolTip.
            Dim tips As New clsResourceManager With {._ResourceManager = resources, ._FormName = "frmProject", ._ToolTip = New ToolTip()}
            ' chkMetric has no resource, so the tip it already has must be left in place.
            tips._ToolTip.SetToolTip(metric, "old tip")

            tips.SetLanguage(form)

            Assert.Equal("Saves the project", tips._ToolTip.GetToolTip(save))
            ' Nine words: the first five and the last four, one line as the second part is short.
            Assert.Equal(" Enter the condensing temperature in degrees of the system", tips._ToolTip.GetToolTip(temp))
            ' Eight words: a second part longer than 25 characters goes on a new line.
            Assert.Equal(" Choose the refrigerant that the" & vbCrLf & " selected compressors circulate", tips._ToolTip.GetToolTip(refrigerant))
            ' A short text is set unchanged, with no leading space or line break.
            Assert.Equal("Vapor injected compressors", tips._ToolTip.GetToolTip(vi))
            Assert.Equal("old tip", tips._ToolTip.GetToolTip(metric))
            ' lblNote has a resource but is expected to get no tip, so Labels are passed over.
            Assert.Equal("", tips._ToolTip.GetToolTip(note))
        End Using
        ' Releasing the resources closes the file, so the folder can be deleted.
        resources.ReleaseAllResources()
        Directory.Delete(folder, True)
    End Sub

End Class
