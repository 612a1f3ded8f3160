' Edits the per-VPN custom torrc settings file in a syntax-coloured text box that is created at
' runtime and laid over the designer text box, and writes it back as UTF-8. While loading, a help
' file is parsed into header entries. Those entries feed the hover tooltips, the autocomplete list
' and the help document shown in the side label. The text loaded into the editor is kept as a
' baseline for hasChanges. Save, Ctrl+S, reset and the closing prompt all go through
' SubSaveChanges, which resets that baseline, and an emptied editor is refilled with an overview
' of known option names.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Text
Imports System.Net.NetworkInformation
Imports DevComponents.DotNetBar


Public Class frmTORcustomsettings

    ''' <summary>
    ''' Baseline text. It is captured at the end of load and replaced after each successful save,
    ''' and hasChanges compares the live editor against it.
    ''' </summary>
    Private OriginalCustomTorrcSettings As String = ApplicationWideSettings.NothingString
    Private defaultSettingsUndoHelper As UndoRedoForTextBox = Nothing
    ''' <summary>
    ''' Every branch that reads or edits the text checks this flag: True means MyFastBox holds the
    ''' content, False means TextBoxX1 does.
    ''' </summary>
    Private useNewControl As Boolean = True
    ''' <summary>
    ''' Created in load with the same size, position, parent and anchor as TextBoxX1, then brought
    ''' to the front so it covers that box.
    ''' </summary>
    Private MyFastBox As FastColoredTextBoxNS.FastColoredTextBox = Nothing

    Public meFriendlyName As String = ApplicationWideSettings.VpnName

    ''' <summary>
    ''' Keys are option names compared case-insensitively. Each value is word-wrapped help whose
    ''' first line is "Header HeaderAddition" and whose remaining lines are the comment.
    ''' </summary>
    Private myTipCustomTorrcHelp As Dictionary(Of String, String)
    ''' <summary>
    ''' Filled by SubShowTips, so that call must happen before load walks this list to build the
    ''' help document.
    ''' </summary>
    Private mytricheader2 As List(Of torcustomhelp)
    ''' <summary>
    ''' Overview of known option names. It is placed into an empty editor and written to the file by
    ''' reset.
    ''' </summary>
    Private defaultTorrcOverview As String = ApplicationWideSettings.NothingString

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns True when the live text differs from the baseline under a case-sensitive compare,
    ''' and returns False if the comparison throws.
    ''' </summary>
    Private Function hasChanges() As Boolean
        Try
            If useNewControl Then Return (String.Compare(OriginalCustomTorrcSettings, MyFastBox.Text) <> 0)
            Return (String.Compare(OriginalCustomTorrcSettings, TextBoxX1.Text) <> 0)
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Yes saves and then checks again. SubSaveChanges swallows its own errors, so if the baseline
    ''' still differs the save failed and closing is cancelled to keep the edits. No closes and
    ''' discards the edits.
    ''' </summary>
    Private Sub frmTORcustomsettings_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        If Me.hasChanges Then
            Dim msgString As String = "Save changes?"
            If Global.AppForms.English.MustUseEnglish Then
                msgString = ("Save changes?")
            End If
            Select Case MessageBox.Show(Me, msgString, Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                    Me.SubSaveChanges()
                    If Me.hasChanges Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Case Else
            End Select
        End If
        ' Only a top-level window is handed to MeClosing, matching the MeLoading call in load.
        If Me.TopLevel Then
            MM.Devcomponent.MeClosing(Me)
        End If

    End Sub


    Private Sub frmTORcustomsettings_load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' On Error Resume Next lets each later step run even when an earlier file read or setup
        ' step fails.
        On Error Resume Next
        If Me.TopLevel Then
            ' The window width is capped at 1000 or the primary screen's working width, whichever
            ' is smaller, and the height is 600.
            MM.Devcomponent.MeLoading(Me, New Size(Math.Min(1000, Screen.PrimaryScreen.WorkingArea.Width), 600))
        End If

        ' Load settings from file
        TextBoxX1.Font = New Font(FontFamily.GenericMonospace, TextBoxX1.Font.Size)
        MyFastBox = New FastColoredTextBoxNS.FastColoredTextBox

        MyFastBox.Size = TextBoxX1.Size
        MyFastBox.Parent = TextBoxX1.Parent
        MyFastBox.Left = TextBoxX1.Left
        MyFastBox.Top = TextBoxX1.Top
        MyFastBox.Anchor = TextBoxX1.Anchor
        ' The SQL highlighter supplies the colouring for the torrc text.
        MyFastBox.Language = FastColoredTextBoxNS.Language.SQL

        MyFastBox.WordWrap = True
        MyFastBox.BringToFront()


        Me.BackColor = ColorTranslator.FromHtml("#33285D")

        Dim strCustomTorRC As String = TorManager.Torrc_Custom_Settings_File_Path(meFriendlyName)
        If File.Exists(strCustomTorRC) Then
            If useNewControl Then
                ' If the custom file does not exist the editor stays empty, and SubShowTips then
                ' fills it with the overview.
                MyFastBox.Text = File.ReadAllText(strCustomTorRC, System.Text.Encoding.UTF8)
            Else
                TextBoxX1.Text = File.ReadAllText(strCustomTorRC, System.Text.Encoding.UTF8)
            End If
        End If

        SubShowTips()

        Dim MainOriginalString As String
        MainOriginalString = File.ReadAllText(MM.GF.ApplicationStartupPath & ApplicationWideSettings.sh132, System.Text.Encoding.UTF8)

        Dim sb As New StringBuilder
        sb.AppendLine("## Help for tor not listed here" & ApplicationWideSettings.sh133)

        ' Each entry adds a formatted header line. Entries that have a comment get it between the
        ' sh135 and sh136 markers, with newlines removed so the comment becomes a single line.
        For Each myitem In mytricheader2
            With myitem

                sb.Append(String.Format(ApplicationWideSettings.sh134, .Header, .HeaderAddition)).AppendLine(ApplicationWideSettings.NothingString)

                Dim CommentTxt As String = .Comment
                If String.IsNullOrEmpty(CommentTxt) Then
                    sb.AppendLine(ApplicationWideSettings.NothingString)
                Else
                    sb.AppendLine(ApplicationWideSettings.sh135)
                    sb.AppendLine(Replace(CommentTxt, ApplicationWideSettings.NewLineString, ApplicationWideSettings.NothingString))
                    sb.AppendLine(ApplicationWideSettings.sh136).AppendLine(ApplicationWideSettings.NothingString)
                End If

            End With

        Next

        sb.AppendLine(ApplicationWideSettings.sh137)

        MainOriginalString = sb.ToString()

        LabelXX1.BackColor = Color.AntiqueWhite
        If Global.AppForms.English.MustUseEnglish Then
            LabelXX1.FullScreenButonText = ApplicationWideSettings.NothingString
            Me.Text = ("Help For " & TorProgramFolderName & " Configuration (Torrc) File")
            Me.btnSave.Text = ("Save and Apply Settings")
            Me.btnReset2Default.Text = ("Reset To Defaults")
        Else
            LabelXX1.FullScreenButonText = ApplicationWideSettings.NothingString
            Me.Text = ("Help for Tor Configuration (Torrc) File")
            Me.btnSave.Text = ("Save and Apply Settings")
        End If
        ' The assembled help document is what the side label displays.
        LabelXX1._DocumentText = MainOriginalString


        Application.DoEvents()


        ' These handlers are attached only after the initial text has been set, so loading the
        ' file or the overview does not run them.
        AddHandler Me.MyFastBox.UndoRedoStateChanged, AddressOf MyFastBox_UndoRedoStateChanged
        AddHandler Me.MyFastBox.TextChanged, AddressOf MyFastBox_TextChanged

        AddHandler Me.MyFastBox.ToolTipNeeded, AddressOf Me.myfastbox_ToolTipNeeded
        AddHandler MyFastBox.KeyUp, AddressOf Me.MyFastBox_KeyUp

        Me.MyFastBox.WordWrap = False

        ' The baseline is taken after any overview has been inserted, so that inserted overview
        ' does not count as an unsaved change.
        If useNewControl Then
            OriginalCustomTorrcSettings = MyFastBox.Text ' Just note this address as current value
        Else
            OriginalCustomTorrcSettings = TextBoxX1.Text ' Just note this address as current value
        End If

        btnSave.Enabled = Me.hasChanges

        ' The designer text box gets its own undo helper, and that helper's state changes drive
        ' the same Undo and Redo buttons.
        defaultSettingsUndoHelper = UndoRedoForTextBox.EnableUndoRedoForTextboxes(Me.TextBoxX1)
        AddHandler defaultSettingsUndoHelper.UndeoRedoStateChanged, AddressOf defaultSettingsUndoHelper_UndeoRedoStateChanged

    End Sub


    Private Sub MyFastBox_KeyUp(sender As Object, e As KeyEventArgs)
        Try
            ' Ctrl+S goes through the Save button. PerformClick does nothing while the button is
            ' disabled, so with no changes the keystroke has no effect.
            If e.KeyCode = Keys.S AndAlso e.Control Then
                Me.btnSave.PerformClick()
            End If
        Catch
        End Try

    End Sub

#Region "Tip"

    ''' <summary>
    ''' Sets the tips label first, then parses the help file into entries, tooltips, autocomplete
    ''' items and the overview text.
    ''' </summary>
    Private Sub SubShowTips()

        Dim showTips As New StringBuilder
        If Global.AppForms.English.MustUseEnglish Then
            showTips.Append("*TIP: See Commented-out message (line 4) in the Torrc Editor for Item to use as Exit Node on VPN (Warning uses Tor RC file)")
            showTips.Append("<br /> *TIP: Use Port 443, as other Ports may be blocked by your ISP")
            showTips.Append("<br />Help for <a href=""https://github.com/DorteDor/VPN-Experiments/blob/main/GUI.TorManager/Resources/readme.txt"">Torrc Config File </a>")
            showTips.Append("<br />Found on <a href=""https://github.com/moneroexamples/tor-exit-node-guide"">Tor Exit Node Guide </a>")
        Else
            showTips.Append("*TIP: See Commented-out message (line 4) in the Torrc Editor for Item to use as Exit Node on VPN (Warning uses Tor RC file)")
            showTips.Append("<br /> *TIP: Use Port 443, as other Ports may be blocked by your ISP")
            showTips.Append("<br />Help for <a href=""https://github.com/DorteDor/VPN-Experiments/blob/main/GUI.TorManager/Resources/readme.txt"">Torrc Config File </a>")
            showTips.Append("<br />Found on <a href=""https://github.com/moneroexamples/tor-exit-node-guide"">Tor Exit Node Guide </a>")
        End If

        Me.lblTips.Text = showTips.ToString

        ' Autocomplete menu
        showTips = New StringBuilder
        Dim torrcfullpath As String = MM.GF.ApplicationStartupPath & ApplicationWideSettings.sh138

        If IO.File.Exists(torrcfullpath) Then
            Dim mylist As List(Of String) = Nothing
            Dim vv() As String = File.ReadAllLines(torrcfullpath, System.Text.Encoding.UTF8)
            mylist = vv.ToList()
            myTipCustomTorrcHelp = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            mytricheader2 = New List(Of torcustomhelp)
            Dim myitem As New torcustomhelp
            Dim TorrcHeaderValue As String = ApplicationWideSettings.NothingString
            Dim TorrcBodyValue As String
            ' An empty line adds a newline to the current comment, and a line starting with sh139
            ' is trimmed and appended to it. Any other line starts a new entry, so comment lines
            ' belong to the header above them. Comments before the first header go to a throwaway
            ' item that is never listed.
            For Each txt In mylist


                If String.IsNullOrEmpty(txt) Then
                    myitem.Comment &= ApplicationWideSettings.NewLineString
                ElseIf txt.StartsWith(ApplicationWideSettings.sh139) Then
                    myitem.Comment &= txt.Trim & ApplicationWideSettings.NewLineString

                Else
                    ' For the line "ExitNodes a,b" the header is "ExitNodes" and the body is
                    ' "a,b". The Substring skips the single separating space. A lone word gives an
                    ' empty body, and a line starting with a space gives an empty header and is
                    ' skipped.
                    TorrcHeaderValue = txt.Split(" "c)(0).Trim
                    If String.IsNullOrEmpty(TorrcHeaderValue) Then TorrcHeaderValue = ApplicationWideSettings.NothingString : Continue For

                    If txt.Length > TorrcHeaderValue.Length Then
                        TorrcBodyValue = txt.Substring(TorrcHeaderValue.Length + 1)
                    Else
                        TorrcBodyValue = String.Empty
                    End If

                    ' This trims the comment of the entry being finished, before myitem moves to
                    ' the new one.
                    If Not String.IsNullOrEmpty(myitem.Comment) Then myitem.Comment = myitem.Comment.Trim

                    myitem = New torcustomhelp
                    mytricheader2.Add(myitem)
                    myitem.Header = TorrcHeaderValue
                    myitem.HeaderAddition = TorrcBodyValue
                End If
            Next

            mytricheader2 = mytricheader2.OrderBy(Function(x) x.Header).ToList()


            ' Headers that repeat, ignoring case, are merged into one tooltip entry, with each
            ' variant's text appended on a new line.
            For Each myitem In mytricheader2
                If myTipCustomTorrcHelp.ContainsKey(myitem.Header) Then
                    myTipCustomTorrcHelp(myitem.Header) &= ApplicationWideSettings.NewLineString & myitem.ToString
                Else
                    myTipCustomTorrcHelp.Add(myitem.Header, myitem.ToString)
                End If
            Next


            Dim msd As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)


            For Each ww In myTipCustomTorrcHelp.Keys
                msd.Add(ww, MM.GF.WordWrap(myTipCustomTorrcHelp(ww), 150, 750))
            Next

            myTipCustomTorrcHelp = msd


            Dim torrcHeaderItems As List(Of String) = myTipCustomTorrcHelp.Keys.ToList

            ' Autocomplete is attached only when at least one option name exists, and it suggests
            ' names after two typed characters.
            If torrcHeaderItems.Count > 0 Then

                Dim acmm = New FastColoredTextBoxNS.AutocompleteMenu(MyFastBox)

                acmm.MinFragmentLength = 2

                acmm.Items.SetAutocompleteItems(torrcHeaderItems)
                acmm.Items.MaximumSize = New Size(200, 300)
                acmm.Items.Width = 200

            End If

            ' The overview is one line per option name prefixed by sh140, followed by five blank
            ' lines.
            For Each mytorrcline In torrcHeaderItems
                showTips.AppendLine(ApplicationWideSettings.sh140 & mytorrcline)
            Next
            showTips.AppendLine(ApplicationWideSettings.NothingString)
            showTips.AppendLine(ApplicationWideSettings.NothingString)
            showTips.AppendLine(ApplicationWideSettings.NothingString)
            showTips.AppendLine(ApplicationWideSettings.NothingString)
            showTips.AppendLine(ApplicationWideSettings.NothingString)

        End If


        defaultTorrcOverview = showTips.ToString

        ' An empty editor, whether from a missing or empty file, shows the overview instead.
        If String.IsNullOrEmpty(MyFastBox.Text) Then
            MyFastBox.Text = defaultTorrcOverview
        End If

    End Sub

    ''' <summary>
    ''' The hovered word is looked up case-insensitively. The first line of the entry becomes the
    ''' title and the other lines the body. For the entry "ExitNodes a,b" plus the comment line "c",
    ''' the title is "ExitNodes a,b" and the body is "c". Any exception, including an unfilled
    ''' dictionary, leaves the tooltip empty.
    ''' </summary>
    Private Sub myfastbox_ToolTipNeeded(sender As Object, e As FastColoredTextBoxNS.ToolTipNeededEventArgs)
        Try
            Dim tb = TryCast(sender, FastColoredTextBoxNS.FastColoredTextBox)
            If tb Is Nothing Then
                Return

            End If

            Debug.WriteLine(e.HoveredWord)

            If myTipCustomTorrcHelp.ContainsKey(e.HoveredWord) Then
                Dim mj As String = myTipCustomTorrcHelp(e.HoveredWord)
                Dim tempj = Split(mj, ApplicationWideSettings.NewLineString, -1, CompareMethod.Text)

                e.ToolTipTitle = tempj(0)
                Dim fnn As New StringBuilder
                For i As Integer = 1 To tempj.Length - 1
                    fnn.AppendLine(tempj(i))
                Next
                e.ToolTipText = fnn.ToString

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The Undo and Redo buttons follow the coloured editor's own undo history.
    ''' </summary>
    Private Sub MyFastBox_UndoRedoStateChanged(sender As Object, e As EventArgs)
        Try
            Dim fastTextBoxbox = TryCast(sender, FastColoredTextBoxNS.FastColoredTextBox)
            If fastTextBoxbox Is Nothing Then
                Return
            End If

            btnUndo.Enabled = fastTextBoxbox.UndoEnabled
            Me.btnRedo.Enabled = fastTextBoxbox.RedoEnabled
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The local variable shadows the field and is the sender cast. The buttons follow the designer
    ''' box helper's CanUndo and CanRedo.
    ''' </summary>
    Private Sub defaultSettingsUndoHelper_UndeoRedoStateChanged(sender As Object, e As System.EventArgs)
        Try
            Dim defaultSettingsUndoHelper = TryCast(sender, UndoRedoForTextBox)
            If defaultSettingsUndoHelper Is Nothing Then
                Return
            End If
            btnUndo.Enabled = defaultSettingsUndoHelper.CanUndo
            Me.btnRedo.Enabled = defaultSettingsUndoHelper.CanRedo
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Save button is re-evaluated on every edit.
    ''' </summary>
    Private Sub MyFastBox_TextChanged(sender As Object, e As EventArgs)
        Try

            Me.btnSave.Enabled = Me.hasChanges
        Catch ex As Exception
        End Try

        Try

            ' BeginInvoke defers the refill until the current TextChanged has finished, so Text is
            ' not reassigned inside its own change event. Clearing all text therefore brings the
            ' overview straight back.
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Try
                                                     If String.IsNullOrEmpty(MyFastBox.Text) Then
                                                         MyFastBox.Text = defaultTorrcOverview
                                                     End If
                                                 Catch ex As Exception
                                                 End Try
                                             End Sub))
        Catch ex As Exception
        End Try

    End Sub

#End Region

    Private Sub defaultSettingsTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged
        Try
            Me.btnSave.Enabled = Me.hasChanges
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        SubSaveChanges()
    End Sub
    ''' <summary>
    ''' Writes the active editor's text as UTF-8, replacing the file. On success the baseline is
    ''' updated and Save is disabled. On failure the error is shown and the baseline is kept, so
    ''' hasChanges stays True for the closing prompt.
    ''' </summary>
    Private Sub SubSaveChanges()
        Try
            Dim strCustomTorRC As String = TorManager.Torrc_Custom_Settings_File_Path(meFriendlyName)
            Dim vpnSettingsData As String = ApplicationWideSettings.NothingString
            If useNewControl Then
                vpnSettingsData = MyFastBox.Text
            Else
                vpnSettingsData = TextBoxX1.Text
            End If
            File.WriteAllText(strCustomTorRC, vpnSettingsData, System.Text.Encoding.UTF8)
            OriginalCustomTorrcSettings = vpnSettingsData
            btnSave.Enabled = Me.hasChanges

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Undo and Redo go to the coloured editor or to the designer box's helper, depending on
    ''' useNewControl.
    ''' </summary>
    Private Sub btnUndo_Click(sender As Object, e As System.EventArgs) Handles btnUndo.Click
        Try
            If useNewControl Then
                MyFastBox.Undo()
            Else
                defaultSettingsUndoHelper.Undo()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRedo_Click(sender As System.Object, e As System.EventArgs) Handles btnRedo.Click
        Try
            If useNewControl Then
                MyFastBox.Redo()
            Else
                defaultSettingsUndoHelper.Redo()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation the editor text becomes the overview and is saved immediately, so the
    ''' custom file then holds the overview list.
    ''' </summary>
    Private Sub btnReset2Default_Click(sender As System.Object, e As System.EventArgs) Handles btnReset2Default.Click
        Try
            Dim msgString As String = "Are you sure want to lose all custom settings and reload defaults values? (Please backup your settings first just in case!)"
            If Global.AppForms.English.MustUseEnglish Then
                msgString = ("Are you sure want to lose all custom settings and reload defaults values? (Please backup your settings first just in case!)")
            End If
            Select Case MessageBox.Show(Me, msgString, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    MyFastBox.Text = defaultTorrcOverview
                    SubSaveChanges()
                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One parsed help entry. ToString gives "Header HeaderAddition", a newline, then Comment, and
    ''' the tooltip splits on that first newline to separate title from body.
    ''' </summary>
    Private Class torcustomhelp
        Public Header As String
        Public HeaderAddition As String
        Public Comment As String

        Public Overrides Function ToString() As String
            Return String.Format("{0} {1}{2}{3}", Header, HeaderAddition, ApplicationWideSettings.NewLineString, Comment)
        End Function
    End Class
End Class
