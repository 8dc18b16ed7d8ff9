'The forms share one UI, one settings store and one licence file: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose run around every test.
''' Each test gets its own temporary folder, no licence file and default settings, and the forms it
''' opened are closed afterwards.
''' </summary>
Public Class FormMainTests
    Implements IDisposable

    ''' <summary>
    ''' A random folder name keeps the files of one test apart from any other. Dispose deletes the
    ''' folder with everything in it.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The licence file is looked for beside the running executable. It is deleted before and after
    ''' each test so that no test sees licence text written by another.
    ''' </summary>
    Private ReadOnly m_License As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "License.txt")
    ''' <summary>
    ''' FormMain checks rows 1, 2 and 4 of these labels: the empty one and the two starting with an
    ''' asterisk. ListsADroppedFileWithItsGhostsChecked asserts this.
    ''' </summary>
    Private ReadOnly m_Ghosts As String() = {"LFHD", "", "*3", "RFHD", "*5"}
    Private ReadOnly m_Forms As New List(Of Form)

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        ' File.Delete does not throw when the file is absent, so this is fine on a first run.
        File.Delete(m_License)
        ' Resetting the settings stops the suffix or compress flag saved by one test from showing
        ' up in the next.
        C3D_Ghost_Remove.My.MySettings.Default.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In m_Forms
            f.Close()
        Next
        File.Delete(m_License)
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' The form is recorded so that Dispose can close it even when an assertion fails.
    ''' </summary>
    Private Function Start() As DropForm
        Dim form As DropForm = DropForm.Start()
        m_Forms.Add(form)
        Return form
    End Function

    Private Function MakeFile(ByVal sName As String, ByVal markers As String(), ByVal analogs As String()) As String
        Dim sPath As String = Path.Combine(m_Dir, sName)
        C3DFiles.Make(sPath, markers, analogs)
        Return sPath
    End Function

    <Fact>
    Public Sub StartsInDemoModeWithTheAboutBox()
        ' A plain FormMain is used because DropForm.Start would answer the About box itself, and
        ' this test needs to see it.
        Dim form As New FormMain
        m_Forms.Add(form)
        Assert.Equal(New String() {"AboutBox1"}, Dialogs.Answer(Sub() form.Show()))
        Assert.Equal("DEMO", form.status_lic.Text)
        Assert.EndsWith("[Unregistered]", form.Text)
        Assert.False(form.chkCompress.Checked)
        Assert.False(form.chkCompress.Enabled)
        ' With no file loaded, Delete only shows a message and changes nothing.
        Assert.Equal(New String() {"Please open a file first"}, Dialogs.Answer(Sub() form.btnDelete.PerformClick()))
        form.TabControl1.SelectedTab = form.tpBatch
        ' Visible reads false while the tab page is hidden, so the tab is selected first.
        Assert.True(form.lblDemoWarningBatch.Visible)
    End Sub

    <Fact>
    Public Sub ListsADroppedFileWithItsGhostsChecked()
        Dim form As DropForm = Start()
        form.Drop(MakeFile("trial.c3d", m_Ghosts, {"F1", "", "*2"}))
        Assert.Equal(m_Ghosts, form.Labels(form.lvMarker))
        ' D2 comes from the description that C3DFiles gives marker 2.
        Assert.Equal("D2", form.lvMarker.Items(2).SubItems(2).Text)
        Assert.Equal({1, 2, 4}, form.Checked(form.lvMarker))
        Assert.Equal({"F1", "", "*2"}, form.Labels(form.lvAnalog))
        Assert.Equal({1, 2}, form.Checked(form.lvAnalog))
        ' The status bar counts checked rows: three of the five markers and two of the three
        ' channels.
        Assert.Equal("Marker : 3", form.status_video.Text)
        Assert.Equal("Analog : 2", form.status_analog.Text)
    End Sub

    <Fact>
    Public Sub ReportsAMissingFileAndAFileThatIsNotC3D()
        Dim form As DropForm = Start()
        Dim sMissing As String = Path.Combine(m_Dir, "missing.c3d")
        Assert.Equal({String.Format("The file {0} does not exist", sMissing)}, Dialogs.Answer(Sub() form.Drop(sMissing)))
        Dim sText As String = Path.Combine(m_Dir, "notes.c3d")
        ' 2000 bytes pass Open's 1024-byte length check, but byte 1 is "x" rather than the key
        ' &H50.
        File.WriteAllText(sText, New String("x"c, 2000))
        Assert.Equal({String.Format("Could not open file {0}", sText)}, Dialogs.Answer(Sub() form.Drop(sText)))
        Assert.Empty(form.lvMarker.Items)
    End Sub

    <Fact>
    Public Sub DeletesHalfTheCheckedRowsInDemoModeAndSavesBesideTheSource()
        Dim form As DropForm = Start()
        Dim sSource As String = MakeFile("trial.c3d", m_Ghosts, {"F1", "", "*2"})
        form.Drop(sSource)
        form.txtAppend.Text = "_clean"
        ' A successful delete and save opens no dialog at all.
        Assert.Empty(Dialogs.Answer(Sub() form.btnDelete.PerformClick()))
        Assert.Equal("File Saved", form.status_text.Text)

        'Three checked markers give two, two checked channels give one, taken from the end.
        Dim sSaved As String = Path.Combine(m_Dir, "trial_clean.c3d")
        ' Markers 2 and 4 and channel 2 are gone from every frame, while the source file keeps all
        ' its data because the result is saved under the suffixed name.
        Assert.Equal(C3DFiles.Expected({0, 1, 3}, {0, 1}), C3DFiles.Values(sSaved))
        Assert.Equal(C3DFiles.Expected({0, 1, 2, 3, 4}, {0, 1, 2}), C3DFiles.Values(sSource))
        form.Drop(sSaved)
        Assert.Equal({"LFHD", "", "RFHD"}, form.Labels(form.lvMarker))
        ' The description D3 moved up with marker 3, so descriptions stay paired with their labels
        ' after a deletion.
        Assert.Equal("D3", form.lvMarker.Items(2).SubItems(2).Text)
        Assert.Equal({"F1", ""}, form.Labels(form.lvAnalog))
    End Sub

    <Fact>
    Public Sub ReadsLabelsPast255FromLabels2AndDropsAnEmptiedLabels2()
        Dim markers As String() = Enumerable.Range(1, 256).Select(Function(i) "M" & i).ToArray()
        markers(0) = ""
        markers(255) = "*256"
        Dim form As DropForm = Start()
        ' 256 markers force a second list, LABELS2, which holds the single label *256.
        form.Drop(MakeFile("wide.c3d", markers, {"F1"}))
        Assert.Equal(markers, form.Labels(form.lvMarker))
        Assert.Equal("D255", form.lvMarker.Items(255).SubItems(2).Text)
        ' Only the empty label and *256 are ghosts, so half of two checked rows means marker 255
        ' alone is deleted.
        Assert.Equal({0, 255}, form.Checked(form.lvMarker))

        form.txtAppend.Text = "_w"
        Assert.Empty(Dialogs.Answer(Sub() form.btnDelete.PerformClick()))
        Dim sSaved As String = Path.Combine(m_Dir, "wide_w.c3d")
        Assert.Equal(C3DFiles.Expected(Enumerable.Range(0, 255), {0}), C3DFiles.Values(sSaved))
        Dim sText As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(sSaved))
        ' Deleting marker 255 leaves LABELS2 and DESCRIPTIONS2 with no entries, and the saved file
        ' must not name them at all. Reading the bytes as ASCII lets the parameter names be
        ' searched.
        Assert.DoesNotContain("LABELS2", sText)
        Assert.DoesNotContain("DESCRIPTIONS2", sText)
        form.Drop(sSaved)
        Assert.Equal(markers.Take(255), form.Labels(form.lvMarker))
    End Sub

    <Fact>
    Public Sub BatchListTakesEachFileOnceAndRemovesOnlyOnYes()
        Dim form As DropForm = Start()
        Dim a As String = Path.Combine(m_Dir, "a.c3d")
        ' The files need not exist to be listed. The upper-case copy of a is ignored, so
        ' duplicates are matched without regard to case.
        form.Drop(a, Path.Combine(m_Dir, "b.c3d"), a.ToUpper())
        Assert.Same(form.tpBatch, form.TabControl1.SelectedTab)
        ' Once the batch tab is showing, a single dropped file also joins the list.
        form.Drop(Path.Combine(m_Dir, "c.c3d"))
        Assert.Equal({a, Path.Combine(m_Dir, "b.c3d"), Path.Combine(m_Dir, "c.c3d")}, _
                     form.lvFiles.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        form.lvFiles.Items(0).Selected = True
        ' No keeps the selected file; Yes removes it. For Remove All, Cancel keeps both files and
        ' Yes empties the list.
        Dialogs.Answer(Sub() form.btnFileRemove.PerformClick(), DialogResult.No)
        Assert.Equal(3, form.lvFiles.Items.Count)
        Dialogs.Answer(Sub() form.btnFileRemove.PerformClick(), DialogResult.Yes)
        Assert.Equal({"b.c3d", "c.c3d"}, form.lvFiles.Items.Cast(Of ListViewItem)().Select(Function(i) Path.GetFileName(i.Text)))
        Dialogs.Answer(Sub() form.btnFileRemoveAll.PerformClick(), DialogResult.Cancel)
        Assert.Equal(2, form.lvFiles.Items.Count)
        Dialogs.Answer(Sub() form.btnFileRemoveAll.PerformClick(), DialogResult.Yes)
        Assert.Empty(form.lvFiles.Items)
    End Sub

    <Fact>
    Public Sub RefusesTheBatchInDemoMode()
        Dim form As DropForm = Start()
        Dim files As String() = {MakeFile("a.c3d", m_Ghosts, {""}), MakeFile("b.c3d", m_Ghosts, {""})}
        form.Drop(files)
        form.txtAppend.Text = "_b"
        Assert.Equal({"The Batch Mode works only if the application is registered"}, _
                     Dialogs.Answer(Sub() form.btnProcessBatch.PerformClick()))
        ' Only the two source files remain in the folder and their data are untouched, so the
        ' refused batch wrote nothing.
        Assert.Equal(files, Directory.GetFiles(m_Dir).OrderBy(Function(f) f))
        Assert.Equal(C3DFiles.Expected({0, 1, 2, 3, 4}, {0}), C3DFiles.Values(files(0)))
    End Sub

    <Fact>
    Public Sub AboutBoxTellsTheEditionAndTheComponent()
        Dim form As DropForm = Start()
        Dim labels As String() = Nothing
        Dialogs.Answer(Sub() form.status_about.PerformClick(), answerForm:= _
                       Sub(f)
                           Dim about As AboutBox1 = DirectCast(f, AboutBox1)
                           ' The labels are read inside answerForm because the About box is modal
                           ' and closes when OK is clicked.
                           labels = {about.LabelProductName.Text, about.LabelC3d.Text, about.LabelUsername.Text, about.LabelOrg.Text}
                           about.OKButton.PerformClick()
                       End Sub)
        Assert.EndsWith(" - DEMO", labels(0))
        ' The component label is built from GetVersion and GetRegistrationMode, which give 1.144
        ' and 0 here.
        Assert.Equal({"C3D Server 1.144 - Unregistered", "No User Information", "No Organization"}, labels.Skip(1))
    End Sub

    <Fact>
    Public Sub LicenseDialogShowsAndWritesTheLicenseFile()
        ' Licence text written before the start is what the dialog is expected to show.
        File.WriteAllText(m_License, "Licence of nobody")
        Dim form As DropForm = Start()
        Dim sShown As String = Nothing
        Dim said As List(Of String) = Dialogs.Answer(Sub() form.status_lic.PerformClick(), answerForm:= _
            Sub(f)
                Dim lic As FormLicense = DirectCast(f, FormLicense)
                sShown = lic.txtLicense.Text
                lic.txtLicense.Text = "<key>not a key</key>"
                lic.btnApply.PerformClick()
            End Sub)
        Assert.Equal({"FormLicense"}, said)
        Assert.Equal("Licence of nobody", sShown)
        ' Apply writes whatever text is entered to the licence file, yet an invalid key leaves the
        ' form in demo mode.
        Assert.Equal("<key>not a key</key>", File.ReadAllText(m_License))
        Assert.Equal("DEMO", form.status_lic.Text)
        Assert.EndsWith("[Unregistered]", form.Text)

        Dim saidByApply As List(Of String) = Nothing
        said = Dialogs.Answer(Sub() form.status_lic.PerformClick(), answerForm:= _
            Sub(f)
                Dim lic As FormLicense = DirectCast(f, FormLicense)
                lic.txtLicense.Text = ""
                ' The message box raised by Apply opens inside the licence dialog, so an inner
                ' Answer catches it. Cancel then closes the dialog without touching the file.
                saidByApply = Dialogs.Answer(Sub() lic.btnApply.PerformClick())
                lic.btnCancel.PerformClick()
            End Sub)
        Assert.Equal({"FormLicense"}, said)
        Assert.Equal({"Please enter the license in the text box below"}, saidByApply)
        Assert.Equal("<key>not a key</key>", File.ReadAllText(m_License))
    End Sub

    <Fact>
    Public Sub SettingsWrittenByTheFormComeBackOnTheNextStart()
        Dim form As DropForm = Start()
        form.Drop(MakeFile("trial.c3d", m_Ghosts, {""}))
        form.txtAppend.Text = "_s"
        ' Checked can be set from code even though the box is disabled in demo mode.
        form.chkCompress.Checked = True
        ' Delete is the only step between setting the fields and saving, so it must be what copies
        ' them into the settings. Save followed by Reload stands for a restart before the next
        ' form reads them.
        Dialogs.Answer(Sub() form.btnDelete.PerformClick())
        C3D_Ghost_Remove.My.MySettings.Default.Save()
        C3D_Ghost_Remove.My.MySettings.Default.Reload()
        Dim nextForm As DropForm = Start()
        Assert.Equal("_s", nextForm.txtAppend.Text)
        Assert.True(nextForm.chkCompress.Checked)
    End Sub

End Class
