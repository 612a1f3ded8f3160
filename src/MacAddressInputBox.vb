' A masked text box for typing a MAC address as groups of hex characters joined by a separator.
' The mask is built only once the window handle exists, and every input override returns early
' before then. The key, mouse and text-change overrides keep the caret and selection on hex
' positions. They post their selection changes through BeginInvoke, so these run after the base
' control has finished the event. SelectionLength_ carries the selection length set on mouse-up
' into the next key press. Pastes are caught in WndProc, normalized, and applied only if the
' shared isValidMacAddress check passes.
Partial Public Class MacAddressInputBox
    Inherits MaskedTextBox

    Private MacSeparatorChar As Char = ":"c
    ''' <summary>
    ''' Shared, so every instance reads the same count; each HandleCreated run sets it again. The
    ''' paste length check, the formatter and the validator all depend on it.
    ''' </summary>
    Private Shared MacTokens As Integer = 6
    ''' <summary>
    ''' Window message sent for a paste, intercepted in WndProc.
    ''' </summary>
    Private Const WM_PASTE As Integer = &H302

    ''' <summary>
    ''' Holds the mask characters for one octet group, not the prompt character; its length is used
    ''' as the width of one group.
    ''' </summary>
    Private PromptChar_ As String = MM.RegExp.MacAddressHexChars
    Private MacSeparatorChars As Char() = {":"c, "."c, "-"c}

    ''' <summary>
    ''' Builds the mask by repeating the hex pattern once per token, with an escaped separator after
    ''' every token except the last. The backslash makes the mask treat the separator as a fixed
    ''' literal rather than a mask code. Any exception here is swallowed, which leaves the control
    ''' unmasked.
    ''' </summary>
    Private Sub handlecreated_handler()
        Try
            Dim toggleCase As Boolean = True
            Dim hexChars As String = MM.RegExp.MacAddressHexChars
            Dim separatorChar As Char = ":"c
            Dim tokens As Integer = 6
            Dim promptCharacter As Char = "_"c
            MacSeparatorChar = separatorChar
            MacTokens = tokens
            PromptChar_ = hexChars
            Dim maskText As String = String.Empty
            If toggleCase Then maskText &= ""
            For k As Integer = 1 To tokens
                If k < tokens Then
                    maskText = maskText & hexChars & "\" & separatorChar
                Else
                    maskText &= hexChars
                End If
            Next
            Mask = maskText
            PromptChar = promptCharacter
            Me.ShortcutsEnabled = True
            TextAlign = HorizontalAlignment.Center
            TextMaskFormat = MaskFormat.IncludePromptAndLiterals
            Try
                Me.Font = New Font("", 12.0F)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

#Region "Properties"
    ''' <summary>
    ''' The mask is not applied here; it waits until HandleCreated fires.
    ''' </summary>
    Sub New()
        AddHandler Me.HandleCreated, AddressOf handlecreated_handler
    End Sub


#Region "Ovveride"

    ''' <summary>
    ''' The setter calls the base OnTextChanged directly, which raises TextChanged without this
    ''' class's caret repositioning.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            MyBase.OnTextChanged(New EventArgs)
        End Set
    End Property

    <System.ComponentModel.Description("Get or Set auto size")> _
   <System.ComponentModel.Category("Custom")> _
   <System.ComponentModel.Browsable(True)> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
            MyBase.OnSizeChanged(New EventArgs)
        End Set
    End Property

#End Region

    Public ReadOnly Property isValidMacAddress() As Boolean
        Get
            ' Checks the control's current text against its own prompt character and separator.
            Return MacAddressInputBox.isValidMacAddress(Me.Text, Me.PromptChar, Me.MacSeparatorChar)
        End Get
    End Property
#End Region

#Region "Input Limiters"
    ''' <summary>
    ''' Limits a mouse selection to at most one group. Selecting all text is left as is. A longer
    ''' selection is cut to the group width. If that selection begins on a separator, the start
    ''' moves right by one. If a separator falls inside it, the length stops at that separator. The
    ''' final Select is posted, so the base control's own mouse handling cannot override it.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not IsHandleCreated Then Exit Sub
        If Me.ReadOnly Then Exit Sub
        Try
            Dim newstartSelectIndex As Integer
            SelectionLength_ = SelectionLength
            newstartSelectIndex = SelectionStart
            If SelectionLength_ = TextLength Then
                'select all text
            ElseIf SelectionLength_ > PromptChar_.Length Then
                SelectionLength_ = PromptChar_.Length
                If SelectedText.Contains(MacSeparatorChar.ToString) Then
                    If SelectedText.StartsWith(MacSeparatorChar) Then
                        newstartSelectIndex += 1
                    Else
                        Dim newSelectOffset As Integer = SelectedText.IndexOf(MacSeparatorChar)
                        SelectionLength_ = newSelectOffset
                    End If
                End If
            Else
                'select one hex char
            End If
            ' Clamps the start so the posted Select cannot go out of range.
            newstartSelectIndex = FixandHandleIllegalCase(newstartSelectIndex)
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Me.Select(newstartSelectIndex, SelectionLength_)
                                             End Sub))
        Catch
        End Try
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' The last selection length chosen by the mouse; OnTextChanged resets it to zero.
    ''' </summary>
    Private SelectionLength_ As Integer = 0

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not IsHandleCreated Then Exit Sub
        Try
        Catch
        End Try
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If Not IsHandleCreated Then Exit Sub
        Try
            Dim selectIndex As Integer
            SelectionLength_ = 0
            ' Puts the caret on the first unfilled prompt position. If none is left, the caret
            ' stays where it is.
            selectIndex = Text.IndexOf(PromptChar)
            If selectIndex > -1 Then
                Me.BeginInvoke(New MethodInvoker(Sub()
                                                     Me.Select(selectIndex, 0)
                                                     SelectionStart = selectIndex
                                                 End Sub))
            End If

        Catch
        End Try
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Not IsHandleCreated Then Exit Sub
        If Me.ReadOnly Then Exit Sub
        Try
            Dim newstartSelectIndexOffset As Integer
            ' Enter moves focus to the next control in tab order and never reaches the base
            ' handler.
            If Me.Parent IsNot Nothing AndAlso e.KeyData = Keys.Enter Then 'move to the next field when pressing enter
                e.Handled = True
                e.SuppressKeyPress = True
                Dim ctrl As Control = Me.Parent.GetNextControl(Me, True)
                If ctrl IsNot Nothing Then
                    ctrl.Select()
                End If
                Exit Sub
            End If

            ' Any Alt, Ctrl or Shift combination skips all custom handling and the base OnKeyDown
            ' call.
            If e.Alt Or e.Control Or e.Shift Then
                Exit Sub
            End If
            Dim digit As Char = Chr(e.KeyCode)
            ' These three KeyValue ranges count as hex-digit keys. In the final branch, any other
            ' key has its key press suppressed.
            Dim dgt_lowercase_valid As Boolean = (e.KeyValue >= 95 AndAlso e.KeyValue <= 105)
            Dim dgt_uppercase_valid As Boolean = (e.KeyValue >= 48 AndAlso e.KeyValue <= 57)
            Dim dgt_valid As Boolean = (e.KeyValue >= 65 AndAlso e.KeyValue <= 70)
            newstartSelectIndexOffset = SelectionLength_
            ' When the mouse left a selection longer than one character, the selected text is
            ' refilled with prompt characters after the key is processed. A hex key fills one
            ' position itself, so one fewer prompt is written: a selection of 3 gets 2 prompts,
            ' while a non-hex key gets 3. The caret then returns to where it was.
            If newstartSelectIndexOffset > 0 Then
                Me.BeginInvoke(New MethodInvoker(Sub()
                                                     If newstartSelectIndexOffset > 1 Then
                                                         Dim selectStart As Integer = SelectionStart
                                                         If Not dgt_lowercase_valid AndAlso Not dgt_uppercase_valid AndAlso Not dgt_valid Then
                                                             MyBase.SelectedText = New String(PromptChar, newstartSelectIndexOffset)
                                                         Else
                                                             MyBase.SelectedText = New String(PromptChar, newstartSelectIndexOffset - 1)
                                                         End If
                                                         SelectionStart = selectStart
                                                     End If
                                                 End Sub))
            End If

            ' Backspace is done by hand so the mask's literal separators are stepped over instead
            ' of being deleted.
            If e.KeyValue = Keys.Back Then
                'BACKSPACE
                e.SuppressKeyPress = True

                Dim newSelectIndexStart As Integer
                newSelectIndexStart = SelectionStart
                If newSelectIndexStart > 0 Then
                    Me.BeginInvoke(New MethodInvoker(Sub()
                                                         ' The stride is one group plus its separator. When
                                                         ' the caret index is a multiple of it, the caret
                                                         ' sits just after a separator, so the cleared
                                                         ' character is two places back. With group width L,
                                                         ' a caret at L+1 clears index L-1. The extra step is
                                                         ' skipped when a multi-character selection is
                                                         ' active.
                                                         Dim pMacSepNumberHelperLength As Integer = PromptChar_.Length + 1
                                                         If newSelectIndexStart > 0 AndAlso newSelectIndexStart Mod pMacSepNumberHelperLength = 0 AndAlso newstartSelectIndexOffset < 2 Then
                                                             Me.Select(FixandHandleIllegalCase(newSelectIndexStart - 2), 1)
                                                             MyBase.SelectedText = PromptChar
                                                             SelectionStart = FixandHandleIllegalCase(newSelectIndexStart - 2)
                                                         Else
                                                             Me.Select(FixandHandleIllegalCase(newSelectIndexStart - 1), 1)
                                                             MyBase.SelectedText = PromptChar
                                                             SelectionStart = FixandHandleIllegalCase(newSelectIndexStart - 1)
                                                         End If
                                                     End Sub))
                End If
                Exit Sub
            ElseIf e.KeyValue = Keys.Delete Then
                ' Delete blanks the character at the caret with the prompt character and leaves
                ' the caret where it was, so later characters do not shift left.
                e.SuppressKeyPress = True
                Me.BeginInvoke(New MethodInvoker(Sub()
                                                     Dim newstartSelectIndex As Integer
                                                     newstartSelectIndex = SelectionStart
                                                     newstartSelectIndex = FixandHandleIllegalCase(newstartSelectIndex)
                                                     Me.Select(newstartSelectIndex, 1)
                                                     SelectedText = PromptChar
                                                     SelectionStart = newstartSelectIndex
                                                 End Sub))
                Exit Sub
            ElseIf e.KeyValue = Keys.Escape Then
                e.SuppressKeyPress = True
                ' Escape empties the box, and the mask shows only prompts and separators again.
                Text = String.Empty
                Exit Sub
            ElseIf e.KeyValue = Keys.Left Then
                doMove(False)
                e.SuppressKeyPress = True
                Exit Sub
            ElseIf e.KeyValue = Keys.Right Then
                doMove(True)
                e.SuppressKeyPress = True
                Exit Sub
            Else
                If Not dgt_lowercase_valid AndAlso Not dgt_uppercase_valid AndAlso Not dgt_valid Then
                    e.SuppressKeyPress = True
                End If
            End If
        Catch
        End Try
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Moves the caret one position right or left after the current key has been processed, clamped
    ''' to the text, with no selection.
    ''' </summary>
    Private Sub doMove(ByVal [next] As Boolean)
        Try
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Dim newstartSelectIndexOffset As Integer = SelectionStart
                                                 If [next] Then
                                                     newstartSelectIndexOffset += 1
                                                 Else
                                                     newstartSelectIndexOffset -= 1
                                                 End If
                                                 newstartSelectIndexOffset = FixandHandleIllegalCase(newstartSelectIndexOffset)
                                                 Me.Select(newstartSelectIndexOffset, 0)
                                             End Sub))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clamps an index into 0..TextLength: -1 becomes 0, and TextLength+1 becomes TextLength.
    ''' </summary>
    Private Function FixandHandleIllegalCase(ByVal index As Integer) As Integer
        On Error Resume Next
        FixandHandleIllegalCase = Math.Min(Math.Max(index, 0), MyBase.TextLength)
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' Only the paste message is handled here; every other message goes to the base
            ' control.
            If m.Msg <> WM_PASTE Then
                MyBase.WndProc(m)
            Else
                Try
                    If Me.ReadOnly Then Exit Sub
                    If Clipboard.ContainsText Then
                        Dim ClipboardText As String = Clipboard.GetText.Trim
                        ' Bare hex without separators is accepted when its length equals the token
                        ' count times the group width. Each pair of characters is parsed as one
                        ' byte, so twelve characters give six bytes. The bytes are then
                        ' reformatted with separators. Text of that length that is not all hex
                        ' cancels the paste.
                        If ClipboardText.Length = (MacTokens * Me.PromptChar_.Length) Then
                            If MM.RegExp.isValidHexString(ClipboardText) Then
                                Dim byteList As New List(Of Byte)
                                Dim bytechars As Char() = ClipboardText.ToCharArray
                                For i As Integer = 0 To bytechars.Length - 1 Step 2
                                    Dim by As Byte = 0
                                    If Byte.TryParse(bytechars(i) & bytechars(i + 1), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, by) Then
                                        byteList.Add(by)

                                    Else
                                        Exit Sub
                                    End If
                                Next
                                ClipboardText = BytesToMacAddressString(byteList.ToArray, Me.MacSeparatorChar)
                            Else
                                Exit Sub
                            End If
                        End If
                        ' Turns the other accepted separators into the current one, so a
                        ' hyphen-separated or dot-separated address matches the mask.
                        For Each otherSeparators As Char In Me.MacSeparatorChars
                            If MacSeparatorChar <> otherSeparators Then
                                ClipboardText = Replace(ClipboardText, otherSeparators, Me.MacSeparatorChar)
                            End If
                        Next
                        ' The text is applied only if it passes validation; otherwise the paste is
                        ' dropped with no change.
                        If _
                            MacAddressInputBox.isValidMacAddress(ClipboardText, Me.PromptChar, Me.MacSeparatorChar) _
                           Then

                            Me.Text = ClipboardText
                        End If
                    End If
                Catch
                End Try
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Formats each byte with numberFormat and puts the separator between bytes. It stops after
    ''' MacTokens bytes, so extra bytes are ignored and no separator trails the last one. Any
    ''' exception returns an empty string.
    ''' </summary>
    Private Shared Function BytesToMacAddressString(ByVal bytes As Byte(), ByVal MacSeparatorChar As Char) As String
        Try
            Dim str As String = String.Empty
            Dim separatorchar As String = MacSeparatorChar
            For i = 0 To bytes.Length - 1
                If i < bytes.Length - 1 And i < MacTokens - 1 Then
                    str &= bytes(i).ToString(MacAddressInputBox.numberFormat) & separatorchar
                Else
                    str &= bytes(i).ToString(MacAddressInputBox.numberFormat)
                End If
                If i >= MacTokens - 1 Then
                    Exit For
                End If
            Next
            Return str
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' A valid address has no prompt characters left and exactly MacTokens separator-delimited
    ''' tokens. Each token must parse as a hex byte in the invariant culture.
    ''' </summary>
    Public Shared ReadOnly Property isValidMacAddress(ByVal macText As String, ByVal PromptChar_ As Char, ByVal MacSeparatorChar_ As Char) As Boolean
        Get
            Try
                If String.IsNullOrEmpty(macText) Then Return False
                If String.IsNullOrEmpty(PromptChar_) Then Return False
                If String.IsNullOrEmpty(MacSeparatorChar_) Then Return False
                If macText.Contains(PromptChar_) Then
                    Return False
                End If
                ' CompareMethod.Text makes separator matching case-insensitive.
                Dim octetTokens As String() = Split(macText, MacSeparatorChar_.ToString, , CompareMethod.Text)
                If octetTokens.Length <> MacAddressInputBox.MacTokens Then
                    Return False
                End If
                Dim lstBytes As New List(Of Integer)
                For Each octetToken As String In octetTokens
                    Dim b As Byte = 0
                    If Byte.TryParse(octetToken, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, b) Then
                        lstBytes.Add(b)
                    Else
                        Return False
                    End If
                Next
                ' Bytes are never negative, so the average is above zero unless every byte is
                ' zero; an all-zero address is rejected.
                Return lstBytes.Average > 0
            Catch
                Return False
            End Try
        End Get
    End Property

#End Region
End Class
