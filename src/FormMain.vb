' Main window of a tool that removes unwanted analog channels and markers from C3D files through
' the C3Dserver COM library. It works in a single-file mode and in a batch mode. A channel or
' marker counts as a ghost when its label is empty or contains an asterisk. FillData marks those
' rows in the lists, and both the delete handler and the batch loop remove ghosts from the highest
' index down, clear empty numbered parameters with DeleteParam, and save a copy whose name carries
' the user's suffix. GetParameterValue is the shared way to read labels that spread over Labels,
' Labels2 and so on. The single-file path needs OpenFile to have set _c3d and _FileIsOpen first,
' while batch mode opens its own instance for each file.
Imports System.IO

Public Class FormMain

    ''' <summary>
    ''' Path of the single-file mode file; browse or drop sets it before OpenFile reads it.
    ''' </summary>
    Dim _FilePath As String = ""
    ''' <summary>
    ''' True only after _c3d.Open succeeded; CloseFile checks it before closing, and btnDelete
    ''' refuses to run while it is False.
    ''' </summary>
    Dim _FileIsOpen As Boolean = False
    ''' <summary>
    ''' Set whenever a single-file deletion succeeds and reset by CloseFile.
    ''' </summary>
    Dim _Modified As Boolean = False
    ''' <summary>
    ''' Server instance for single-file mode, replaced on each OpenFile; batch processing uses local
    ''' instances instead.
    ''' </summary>
    Dim _c3d As C3DSERVERLib.C3D
    Dim _lic As New CMLSLicense
    ''' <summary>
    ''' True when the license edition is DEMO; limits single-file deletion to about half of the
    ''' checked rows and blocks batch mode.
    ''' </summary>
    Dim m_bDemo As Boolean = False
    ''' <summary>
    ''' Server version text and registration state, captured at load and passed to the about box.
    ''' </summary>
    Dim _c3dVersion As String = ""
    Dim _c3dtype As String = ""
    Dim m_timer As New System.Timers.Timer
    ''' <summary>
    ''' Cleared by the Stop button; the batch loop checks it before each file, so the file in
    ''' progress finishes first.
    ''' </summary>
    Dim m_bRun As Boolean = True
    
    ''' <summary>
    ''' Routes through CloseFile so an open file is closed on the server when the window goes away.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseFile()
    End Sub

    ''' <summary>
    ''' Probes for the server component by creating a throwaway instance; any exception is taken to
    ''' mean it cannot be created, and the user is told before False is returned.
    ''' </summary>
    Private Function DoesServerExist() As Boolean

        Dim c3dTest As C3DSERVERLib.C3D
        Try
            c3dTest = New C3DSERVERLib.C3D()
        Catch ex As Exception
            ShowError("Download and install the C3Dserver before running this program - www.c3dserver.com")
            Return False
        End Try
        c3dTest = Nothing
        Return True

    End Function
    Private Sub SetTitle()
        Me.Text = String.Format("C3D Ghost Remove [{0}]", _
                                 _lic.ClientRegName)
    End Sub

    ''' <summary>
    ''' The edition is compared case-insensitively, so "Demo" also counts. Demo mode unchecks and
    ''' disables compression, turns the license status into a link that opens the license dialog,
    ''' and shows the batch warning. Any other edition re-enables the checkbox without changing its
    ''' checked state.
    ''' </summary>
    Private Sub CheckEdition()
        m_bDemo = False
        Dim sEdition As String = _lic.ClientEdition.ToUpper
        If sEdition = "DEMO" Then m_bDemo = True

        If m_bDemo = True Then
            chkCompress.Checked = False
            chkCompress.Enabled = False
            status_lic.IsLink = True
            lblDemoWarningBatch.Visible = True
        Else
            chkCompress.Enabled = True
            status_lic.IsLink = False
            lblDemoWarningBatch.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the about box modally with the license and the server version and registration text
    ''' read during load.
    ''' </summary>
    Private Sub ShowAbout()
        Dim AboutBox As New AboutBox1
        AboutBox._lic = Me._lic
        AboutBox._c3dversion = Me._c3dVersion
        AboutBox._c3dtype = Me._c3dtype
        AboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Stops the timer before showing the about box, so a repeating interval cannot stack further
    ''' dialogs while this one is open.
    ''' </summary>
    Public Sub TimerFired( _
    ByVal sender As Object, _
    ByVal e As System.Timers.ElapsedEventArgs)
        m_timer.Stop()
        ShowAbout()

    End Sub


    ''' <summary>
    ''' Order matters here. The server probe runs before anything else touches the library, the
    ''' license is read before CheckEdition and SetTitle use it, and the saved compression choice is
    ''' applied only after the server checks pass.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Restore values from last run
        txtAppend.Text = My.Settings.AppendName

        ' With no file open yet, CloseFile here only resets state; loading then stops without
        ' reading the license.
        If Not DoesServerExist() Then
            CloseFile()
            Exit Sub
        End If

        AddHandler m_timer.Elapsed, AddressOf TimerFired
        _lic.ReadLicense()
        status_lic.Text = _lic.ClientEdition
        CheckEdition()
        SetTitle()

        '*******************************************************************
        '* Set First call to C3Dserver. Grab version and check server      *
        '*  version and mode of registration.                              *
        '*******************************************************************
        Dim c3d As C3DSERVERLib.C3D
        Try
            c3d = New C3DSERVERLib.C3D
        Catch ex As Exception
            ShowError("Download and install the C3Dserver before running this program - www.c3dserver.com")
            Me.Close()
            Exit Sub
        End Try

        Dim sVersionBase As String
        Dim iRegistered As Integer
        Dim iVersionBase As Integer
        Dim sReg As String

        ' GetVersion returns dotted text, which is parsed as a System.Version for the
        ' minimum-version check.
        _c3dVersion = c3d.GetVersion()
        sVersionBase = c3d.GetVersion.Replace(".", "")
        iVersionBase = sVersionBase

        'Check the C3D version, comparing major and minor numbers in turn
        If New Version(_c3dVersion) < New Version(1, 144) Then
            ' Version compares the major part first and then the minor part as whole numbers. So
            ' 1.99 fails because 99 < 144, while 1.200 and 2.0 pass.
            ShowError("This program needs at least version 1.144 of the C3DServer to run")
            c3d = Nothing
            Me.Close()
            Exit Sub
        End If

        'Check to see if registered or unregistered
        iRegistered = c3d.GetRegistrationMode()
        ' A registration mode of 2 is shown as Registered; every other value is shown as
        ' Unregistered.
        sReg = "Unregistered"
        If iRegistered = 2 Then sReg = "Registered"
        _c3dtype = sReg

        ' The probe instance is dropped; files are opened later on fresh instances.
        c3d = Nothing
        ' Compress is stored as an integer, so any nonzero value checks the box.
        chkCompress.Checked = (My.Settings.Compress <> 0)

        ' Demo users get the about box at every start.
        If m_bDemo Then ShowAbout()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The same dialog is switched to multiselect by btnFilesAdd, so single selection is set
        ' again on every browse.
        ofdC3d.Multiselect = False
        If ofdC3d.ShowDialog <> DialogResult.OK Then Exit Sub
        txtFile.Text = ofdC3d.FileName
        _FilePath = txtFile.Text
        OpenFile()

    End Sub
    Private Sub ShowError(ByVal sError As String)
        MessageBox.Show(sError, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' DoEvents lets the status strip repaint while long loops run on the UI thread.
    ''' </summary>
    Private Sub ShowStatusMessage(ByVal sMsg As String)
        status_text.Text = sMsg
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Writes into the second column of a batch row, relying on FileListAddFile having added that
    ''' subitem. DoEvents also lets a Stop click be handled mid-batch.
    ''' </summary>
    Private Sub ShowStatusMessageList(ByRef lvItem As ListViewItem, ByVal sMsg As String)
        lvItem.SubItems(1).Text = sMsg
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' If the server's Close throws, the error is shown and the flags and status texts are left
    ''' unchanged, so the file still counts as open.
    ''' </summary>
    Private Sub CloseFile()
        If _FileIsOpen Then
            Try
                _c3d.Close()
            Catch ex As Exception
                ShowError(ex.Message)
                Exit Sub
            End Try
        End If

        _FileIsOpen = False
        _Modified = False
        status_analog.Text = ""
        status_video.Text = ""
    End Sub

    ''' <summary>
    ''' Existence is checked before anything is closed, so a bad path leaves the current file
    ''' loaded. After that, the previous file is closed and a new instance opens the path. A nonzero
    ''' return from Open leaves _FileIsOpen False, while an exception closes the whole window. Only
    ''' a successful open fills the lists.
    ''' </summary>
    Private Sub OpenFile()
        If Not File.Exists(_FilePath) Then
            ShowError(String.Format("The file {0} does not exist", _FilePath))
            Exit Sub
        End If

        CloseFile()

        Try
            ShowStatusMessage(String.Format("Opening {0}", _FilePath))
            _c3d = New C3DSERVERLib.C3D
            Cursor = Cursors.WaitCursor
            If _c3d.Open(_FilePath, 3) <> 0 Then
                ShowStatusMessage("")
                Me.Cursor = Cursors.Default
                ShowError(String.Format("Could not open file {0}", _FilePath))
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ShowError(ex.Message)
            Me.Close()
            Exit Sub
        End Try
        _FileIsOpen = True
        Me.Cursor = Cursors.Default
        ShowStatusMessage("")
        FillData()

    End Sub

    ''' <summary>
    ''' Rebuilds both lists from the open file. Each row holds a one-based number, the label and the
    ''' description. A row is pre-checked when its label is empty or contains an asterisk: labels
    ''' "LHEE", "" and "*12" give two checked rows and a status count of 2. Row position equals the
    ''' server's zero-based index, which btnDelete relies on.
    ''' </summary>
    Private Sub FillData()
        lvAnalog.Items.Clear()
        lvMarker.Items.Clear()

        Cursor = Cursors.WaitCursor
        ShowStatusMessage("Populating Channel Names")
        Dim iChannelCount As Integer
        Dim iGhost As Integer = 0
        iChannelCount = _c3d.GetAnalogChannels()
        For index As Integer = 0 To iChannelCount - 1
            Dim sLabel As String = GetParameterValue(_c3d, "Labels", "Analog", index)
            Dim sDesc As String = GetParameterValue(_c3d, "Descriptions", "Analog", index)
            Dim item As New ListViewItem(CStr(index + 1))
            item.SubItems.Add(sLabel)
            item.SubItems.Add(sDesc)
            ' Or evaluates both sides; an empty label gives IndexOf -1, so the Length test alone
            ' decides that case.
            If sLabel.Length <= 0 Or sLabel.IndexOf("*") >= 0 Then
                item.Checked = True
                iGhost = iGhost + 1
            End If
            lvAnalog.Items.Add(item)
        Next

        lvAnalog.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize)
        lvAnalog.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent)
        lvAnalog.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
        status_analog.Text = String.Format("Analog : {0}", iGhost)
        ' Reset so the marker count starts from zero.
        iGhost = 0

        iChannelCount = _c3d.GetNumber3DPoints()
        For index As Integer = 0 To iChannelCount - 1
            Dim sLabel As String = GetParameterValue(_c3d, "Labels", "Point", index)
            Dim sDesc As String = GetParameterValue(_c3d, "Descriptions", "Point", index)
            Dim item As New ListViewItem(CStr(index + 1))
            item.SubItems.Add(sLabel)
            item.SubItems.Add(sDesc)
            If sLabel.Length <= 0 Or sLabel.IndexOf("*") >= 0 Then
                item.Checked = True
                iGhost = iGhost + 1
            End If
            lvMarker.Items.Add(item)
        Next

        lvMarker.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize)
        lvMarker.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent)
        lvMarker.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
        status_video.Text = String.Format("Marker : {0}", iGhost)

        Cursor = Cursors.Default
        ShowStatusMessage("")

    End Sub

    ''' <summary>
    ''' Reads one entry of a label-style parameter whose values continue in numbered parameters.
    ''' Each step past index 254 moves to the next name and subtracts 255. For example, channel 254
    ''' stays in Labels, channel 300 reads Labels2 entry 45, and channel 600 reads Labels3 entry 90.
    ''' An empty string comes back when that parameter is absent.
    ''' </summary>
    Private Function GetParameterValue(ByRef c3d As C3DSERVERLib.C3D, _
                                       ByVal sBaseParam As String, _
                                       ByVal sType As String, _
                                       ByVal nChannel As Integer) As String

        'C3Dserver does not allow values over 256. That is a design limitation.
        'So we by pass it here alone and anywhere calling needed calling this
        'Using this function.
        Dim bOK As Boolean
        Dim iChan As Integer
        Dim iCount As Integer
        Dim sParam As String
        Dim iParam As Integer
        Dim sReturn As String

        sReturn = ""
        sParam = sBaseParam
        iChan = nChannel
        iCount = 1
        bOK = True
        ' bOK never changes, so the loop ends only through Exit While once the index fits.
        While bOK
            If iChan <= 254 Then Exit While
            iCount = iCount + 1
            sParam = String.Format("{0}{1}", sBaseParam, iCount)
            iChan = iChan - 255
        End While
        ' The group name comes first, then the parameter name, for example "Analog" and "Labels2".
        iParam = c3d.GetParameterIndex(sType, sParam)
        If iParam < 0 Then
            Return sReturn
        End If
        sReturn = c3d.GetParameterValue(iParam, iChan)
        Return sReturn

    End Function

    ''' <summary>
    ''' Requires an open file. Markers are deleted before analog channels, each list from the last
    ''' row upward, so removing one index does not shift the rows still to be visited. Afterwards
    ''' empty numbered parameters are removed, the lists are refilled from the modified file, and
    ''' the result is saved beside the source. The source is overwritten only when the suffix is
    ''' empty.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Not _FileIsOpen Then
            ShowError("Please open a file first")
            Exit Sub
        End If
        ' Saved as 1 or 0 so the next start restores the checkbox.
        My.Settings.Compress = IIf(chkCompress.Checked, 1, 0)
        Cursor = Cursors.WaitCursor
        Dim iToDelete As Integer = 0
        Dim iCount As Integer = 0

        For index As Integer = lvMarker.Items.Count - 1 To 0 Step -1
            If lvMarker.Items.Item(index).Checked Then iToDelete = iToDelete + 1
        Next

        'Since this is demo, if more than half cannot be deleted, there is no point
        iToDelete = iToDelete / 2

        'First delete Markers
        For index As Integer = lvMarker.Items.Count - 1 To 0 Step -1
            ' In demo mode only about half of the checked rows are deleted. The halving assigns a
            ' Double to an Integer, which rounds to even: 3 checked gives 1.5 and a limit of 2, 5
            ' gives 2.5 and a limit of 2, and 1 gives 0.5 and a limit of 0, so nothing is deleted.
            If m_bDemo And iCount >= iToDelete Then Exit For

            If lvMarker.Items.Item(index).Checked Then
                ShowStatusMessage(String.Format("Deleting Marker {0}", lvMarker.Items.Item(index).SubItems.Item(1).Text))
                'Add error trap for marker deletion bug in c3d - quantum zen and core 7
                Try
                    ' Relies on row position matching the server's zero-based marker index, as
                    ' FillData built it.
                    _c3d.DeleteMarkerWithParam(index)
                    _Modified = True
                Catch ex As Exception
                    ' A failed deletion is reported and the loop continues; the counter still
                    ' rises, so in demo mode a failure uses up part of the limit.
                    ShowError(String.Format("Could not delete Marker {0} : {1}", _
                                            lvMarker.Items.Item(index).SubItems.Item(1).Text, _
                                            _c3d.GetLastError))
                End Try

                iCount = iCount + 1
                If m_bDemo Then
                    ' Demo mode pauses 100 ms after each deletion.
                    System.Threading.Thread.Sleep(100)
                End If

            End If
        Next

        ' Counters are reset so the analog pass gets its own limit from its own checked rows.
        iToDelete = 0
        iCount = 0
        For index As Integer = lvAnalog.Items.Count - 1 To 0 Step -1
            If lvAnalog.Items.Item(index).Checked Then iToDelete = iToDelete + 1
        Next

        'Since this is demo, if more than half cannot be deleted, there is no point
        iToDelete = iToDelete / 2

        'Now delete Analogs
        For index As Integer = lvAnalog.Items.Count - 1 To 0 Step -1
            ' Same half-of-checked limit as the marker pass, computed from the analog list.
            If m_bDemo And iCount >= iToDelete Then Exit For

            If lvAnalog.Items.Item(index).Checked Then
                ShowStatusMessage(String.Format("Deleting Analog {0}", lvAnalog.Items.Item(index).SubItems.Item(1).Text))
                'Add error trap for analog deletion bug in c3d - quantum zen and core 7
                Try
                    ' The index again matches FillData's row order for analog channels.
                    _c3d.DeleteAnalogChannelWithParam(index)
                    _Modified = True
                Catch ex As Exception
                    ShowError(String.Format("Could not delete Analog {0} : {1}", _
                                            lvAnalog.Items.Item(index).SubItems.Item(1).Text, _
                                            _c3d.GetLastError))
                End Try

                iCount = iCount + 1
                If m_bDemo Then
                    System.Threading.Thread.Sleep(100)
                End If

            End If
        Next

        'Remove Parameters as needed
        DeleteParam(_c3d, "Point", "Labels")
        ' Together with the lines around it, this clears numbered parameters such as Labels2 or
        ' Gain2 that are left with no values; the base parameters are not touched.
        DeleteParam(_c3d, "Point", "Descriptions")
        DeleteParam(_c3d, "Analog", "Labels")
        DeleteParam(_c3d, "Analog", "Descriptions")
        DeleteParam(_c3d, "Analog", "Gain")
        DeleteParam(_c3d, "Analog", "Scale")
        DeleteParam(_c3d, "Analog", "Offset")
        DeleteParam(_c3d, "Analog", "Units")

        Cursor = Cursors.Default
        ' Refilling reads the modified file, so the lists and ghost counts show what remains
        ' before the save.
        FillData()

        ' The new name is the source folder, base name, suffix and original extension:
        ' C:\data\trial.c3d with suffix _clean becomes C:\data\trial_clean.c3d.
        Dim sNewFileName As String = String.Format("{0}\{1}{2}{3}", _
                                                   Path.GetDirectoryName(_FilePath), _
                                                   Path.GetFileNameWithoutExtension(_FilePath), _
                                                   txtAppend.Text, _
                                                   Path.GetExtension(_FilePath))
        Try
            If chkCompress.Checked Then
                _c3d.CompressParameterBlocks(1)
            Else
                _c3d.CompressParameterBlocks(0)
            End If

            ' Saved in the file type the server reports for the open file.
            _c3d.SaveFile(sNewFileName, _c3d.GetFileType())
            ShowStatusMessage("File Saved")
        Catch ex As Exception
            ' Two calls in a row, so the exception text replaces "Error" almost at once.
            ShowStatusMessage("Error")
            ShowStatusMessage(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the numbered parameters of one base name, starting at 2 (Labels2, Labels3 and so on),
    ''' deleting each one that has no values and keeping the rest. It stops at the first name the
    ''' group lacks, so a missing Labels3 ends the walk even if Labels4 exists.
    ''' </summary>
    Private Sub DeleteParam(ByRef c3d As C3DSERVERLib.C3D, _
                            ByVal sGroup As String, _
                            ByVal sParam As String)

        'Delete the extra Values of Parameter
        Dim index As Integer = 2
        While True
            Dim sParamIndex As String = String.Format("{0}{1}", sParam, index.ToString)
            Dim i As Integer = DeleteParameterIfEmpty(c3d, sGroup, sParamIndex)
            If i = -1 Then Exit While
            index = index + 1
        End While

    End Sub
    ''' <summary>
    ''' Returns -1 when the parameter is absent, 0 when its length is above zero and it is kept, and
    ''' 1 after deleting it; only -1 stops DeleteParam.
    ''' </summary>
    Private Function DeleteParameterIfEmpty(ByRef c3d As C3DSERVERLib.C3D, _
                                            ByVal sGroup As String, _
                                            ByVal sParam As String) As Integer

        Dim iIndex As Integer
        Dim iValue As Integer

        iIndex = c3d.GetParameterIndex(sGroup, sParam)
        If iIndex < 0 Then Return -1
        iValue = c3d.GetParameterLength(iIndex)
        If iValue > 0 Then Return 0
        c3d.DeleteParameter(iIndex)
        Return 1

    End Function

    ''' <summary>
    ''' Each keystroke is written to settings, so the suffix is restored at the next start.
    ''' </summary>
    Private Sub txtAppend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAppend.TextChanged
        My.Settings.AppendName = txtAppend.Text
    End Sub

    Private Sub status_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles status_about.Click
        Me.ShowAbout()
    End Sub

    ''' <summary>
    ''' Only demo users can open the license dialog from here. Afterwards the edition is read again,
    ''' and the title, status text and demo limits are refreshed.
    ''' </summary>
    Private Sub status_lic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles status_lic.Click
        If Not m_bDemo Then Exit Sub
        Dim formLic As New FormLicense
        formLic._lic = Me._lic
        formLic.ShowDialog()
        status_lic.Text = _lic.ClientEdition
        SetTitle()
        CheckEdition()
    End Sub

    Private Sub FormMain_DragEnter( _
              ByVal sender As System.Object, _
              ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        ' Only file drops are accepted; anything else shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub FormMain_DragDrop( _
              ByVal sender As System.Object, _
              ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim paths As String() = e.Data.GetData(DataFormats.FileDrop)

            'Here we make a decision based on the context if we want one or all files.
            'first check if there is only one file and if so then open it in single file mode
            'otherwise add to the file list.
            If paths.Length = 1 And TabControl1.SelectedIndex = 0 Then
                ' Only a single file dropped while the first tab is selected opens in single-file
                ' mode; several files, or any drop on another tab, go to the batch list.
                TabControl1.SelectedTab = tpSingle
                ' DoEvents lets the tab switch paint before the open, which may be slow.
                Application.DoEvents()
                txtFile.Text = paths(0)
                _FilePath = txtFile.Text
                OpenFile()
                Exit Sub
            End If

            ' FileListAddFile skips duplicates, so dropping a file already listed adds no row.
            For Each Path As String In paths
                FileListAddFile(Path)
            Next

            'if all else fails, set the tab to batch mode.
            TabControl1.SelectedTab = tpBatch

        End If

    End Sub
    ''' <summary>
    ''' Paths are compared case-insensitively, so C:\A.c3d and c:\a.c3d count as the same file. Each
    ''' new row gets an empty second column that later holds the batch status.
    ''' </summary>
    Private Sub FileListAddFile(ByVal sPath As String)
        For Each lvItem As ListViewItem In lvFiles.Items
            If lvItem.Text.ToUpper = sPath.ToUpper Then Exit Sub
        Next
        Dim item As ListViewItem = lvFiles.Items.Add(sPath)
        item.SubItems.Add("")
        If lvFiles.Items.Count > 0 Then
            lvFiles.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
        Else
            lvFiles.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize)
        End If
    End Sub

    ''' <summary>
    ''' The default button is Cancel; only an explicit Yes removes the selected rows.
    ''' </summary>
    Private Sub btnFileRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileRemove.Click
        Dim choice As DialogResult = _
             MessageBox.Show("Are you sure you want to remove the selected files?", _
             "Remove Files?", _
             MessageBoxButtons.YesNoCancel, _
             MessageBoxIcon.Question, _
             MessageBoxDefaultButton.Button3)
        If choice <> DialogResult.Yes Then Exit Sub

        For Each lvItem As ListViewItem In lvFiles.SelectedItems
            lvItem.Remove()
        Next
    End Sub

    ''' <summary>
    ''' Refused in the demo edition. Each listed file is opened on its own server instance. Its
    ''' ghost analog channels and then its ghost markers are deleted from the highest index down,
    ''' using the same label rule as FillData. The file is saved under the suffixed name only if at
    ''' least one item was deleted and no deletion threw. Progress is written into each file's row.
    ''' </summary>
    Private Sub btnProcessBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcessBatch.Click
        If m_bDemo Then
            MessageBox.Show("The Batch Mode works only if the application is registered")
            Exit Sub
        End If

        Dim item As ListViewItem
        For Each item In lvFiles.Items
            ShowStatusMessageList(item, "")
        Next

        ' Widens the status column to the space left after the path column, minus 10 pixels, when
        ' that space is positive.
        Dim nWidth As Integer = lvFiles.Width
        nWidth = nWidth - lvFiles.Columns(0).Width
        nWidth = nWidth - 10
        If nWidth > 0 Then lvFiles.Columns(1).Width = nWidth

        m_bRun = True
        My.Settings.Compress = IIf(chkCompress.Checked, 1, 0)
        btnStop.Visible = True
        For Each item In lvFiles.Items
            ' Checked before each file, so Stop takes effect after the current file; the DoEvents
            ' in the status calls lets the click be handled meanwhile.
            If Not m_bRun Then
                MsgBox("Processing stopped manually")
                Exit For
            End If
            Dim sPath As String = item.Text
            Dim c3d As C3DSERVERLib.C3D
            Dim bDoWork As Boolean = True
            Try
                ShowStatusMessageList(item, "Opening File")
                ' A fresh instance per file keeps batch work apart from the single-file _c3d.
                c3d = New C3DSERVERLib.C3DClass
                If c3d.Open(sPath, 3) <> 0 Then
                    ShowStatusMessageList(item, "Could not open file")
                    bDoWork = False
                End If
            Catch ex As Exception
                ShowStatusMessageList(item, ex.Message)
                bDoWork = False
            End Try

            If bDoWork Then
                Dim iDeleted As Integer = 0
                Dim bError As Boolean = False

                ShowStatusMessageList(item, "File Is Open")
                ShowStatusMessageList(item, "Analyzing Analog Channels")
                Dim iCount As Integer
                Dim sName As String
                iCount = c3d.GetAnalogChannels()

                ' Going from the highest index down keeps the lower indexes valid while items are
                ' removed.
                For i As Integer = iCount - 1 To 0 Step -1
                    sName = GetParameterValue(c3d, "Labels", "Analog", i)
                    ShowStatusMessageList(item, String.Format("Analyzing Channel {0}", sName))
                    If sName.Length <= 0 Or sName.IndexOf("*") >= 0 Then
                        ShowStatusMessageList(item, String.Format("Deleting Channel {0}", sName))
                        Try
                            c3d.DeleteAnalogChannelWithParam(i)
                            iDeleted = iDeleted + 1
                        Catch ex As Exception
                            bError = True
                        End Try
                    End If
                Next

                ShowStatusMessageList(item, "Analyzing Markers")
                iCount = c3d.GetNumber3DPoints()

                For i As Integer = iCount - 1 To 0 Step -1
                    sName = GetParameterValue(c3d, "Labels", "Point", i)
                    ShowStatusMessageList(item, String.Format("Analyzing Marker {0}", sName))
                    If sName.Length <= 0 Or sName.IndexOf("*") >= 0 Then
                        ShowStatusMessageList(item, String.Format("Deleting Marker {0}", sName))
                        Try
                            c3d.DeleteMarkerWithParam(i)
                            iDeleted = iDeleted + 1
                        Catch ex As Exception
                            bError = True
                        End Try
                    End If
                Next

                ShowStatusMessageList(item, "Channel and Marker Processing Completed")
                ' Any failed deletion skips the save, so the file on disk stays as it was.
                If Not bError Then
                    If iDeleted <= 0 Then
                        ShowStatusMessageList(item, "No data deleted, file not saved")
                    Else
                        ShowStatusMessageList(item, "Processing Parameters")

                        DeleteParam(c3d, "Point", "Labels")
                        DeleteParam(c3d, "Point", "Descriptions")
                        DeleteParam(c3d, "Analog", "Labels")
                        DeleteParam(c3d, "Analog", "Descriptions")
                        DeleteParam(c3d, "Analog", "Gain")
                        DeleteParam(c3d, "Analog", "Scale")
                        DeleteParam(c3d, "Analog", "Offset")
                        DeleteParam(c3d, "Analog", "Units")

                        ShowStatusMessageList(item, "Attempting to save file")

                        ' Same naming rule as the single-file save: folder, base name, suffix,
                        ' original extension.
                        Dim sNewFileName As String = String.Format("{0}\{1}{2}{3}", _
                                                                   Path.GetDirectoryName(sPath), _
                                                                   Path.GetFileNameWithoutExtension(sPath), _
                                                                   txtAppend.Text, _
                                                                   Path.GetExtension(sPath))
                        Try
                            If chkCompress.Checked Then
                                c3d.CompressParameterBlocks(1)
                            Else
                                c3d.CompressParameterBlocks(0)
                            End If
                            c3d.SaveFile(sNewFileName, c3d.GetFileType())
                            ShowStatusMessageList(item, "File Processed and Saved")
                        Catch ex As Exception
                            ShowStatusMessageList(item, String.Format("Could not save file: {0}", ex.Message))
                        End Try

                    End If
                Else
                    ShowStatusMessageList(item, "Error in deleting data, file not saved")
                End If

                ' Runs whether or not the save happened; files that failed to open never reach
                ' this close.
                c3d.Close()

            End If


        Next

        ' Hides Stop once the loop ends, including after a manual stop.
        btnStop.Visible = False


    End Sub

    Private Sub btnFileRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileRemoveAll.Click
        Dim choice As DialogResult = _
             MessageBox.Show("Are you sure you want to remove All the files?", _
             "Remove Files?", _
             MessageBoxButtons.YesNoCancel, _
             MessageBoxIcon.Question, _
             MessageBoxDefaultButton.Button3)
        If choice <> DialogResult.Yes Then Exit Sub

        ' Empties the whole batch list only after an explicit Yes.
        lvFiles.Items.Clear()
    End Sub

    Private Sub btnFilesAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilesAdd.Click
        ' Multiselect for batch adds; btnBrowse turns it off again for single files.
        ofdC3d.Multiselect = True
        If ofdC3d.ShowDialog <> DialogResult.OK Then Exit Sub
        For Each sPath As String In ofdC3d.FileNames
            FileListAddFile(sPath)
        Next
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Only sets the flag; the batch loop notices it before starting its next file.
        m_bRun = False
        btnStop.Visible = False
        Application.DoEvents()
    End Sub

End Class
