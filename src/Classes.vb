' Holds two separate helpers. UndoRedoForTextBox records a snapshot of a text box's text and
' selection on every TextChanged. Ctrl+Z and Ctrl+Y/Ctrl+R move snapshots between an undo stack
' and a redo stack, and a flag keeps its own writes to the box from being recorded. SaveLoadList
' writes a dictionary of lists to one JSON file per key in parallel, after deleting matching old
' files. It reads such files back in parallel into a dictionary keyed by each path's position in
' the given array.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Threading.Thread
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Configuration.Install
Imports DevComponents.DotNetBar
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Management
Imports ProxyHUB
Imports Microsoft.Win32
Imports System.Net.NetworkInformation
#Region "Textbox Undo"
''' <summary>
''' One instance serves one text box; the constructor adds its KeyDown and TextChanged handlers, and
''' this code never removes them.
''' </summary>
Public Class UndoRedoForTextBox

    ''' <summary>
    ''' Only constructs; keep the returned object to read CanUndo and CanRedo or handle
    ''' UndeoRedoStateChanged.
    ''' </summary>
    Public Shared Function EnableUndoRedoForTextboxes(ByVal TextBoxOrTextBoxX As TextBoxBase) As UndoRedoForTextBox
        Return New UndoRedoForTextBox(TextBoxOrTextBoxX)
    End Function

    ''' <summary>
    ''' A snapshot of text plus caret position and selection, pushed after each change and restored
    ''' as a whole.
    ''' </summary>
    Private Class SimplifiedTextBoxState

        Public [Text] As String
        Public SelectionStart As Integer
        Public SelectionLength As Integer

    End Class

    ''' <summary>
    ''' Raised after each push in SafeAddStateToUndoStack and after each SafeUndo or SafeRedo, even
    ''' when nothing was popped, so listeners can refresh CanUndo and CanRedo.
    ''' </summary>
    Public Event UndeoRedoStateChanged As EventHandler

    Private undoStack As Stack(Of SimplifiedTextBoxState) = New Stack(Of SimplifiedTextBoxState)()
    Private redoStack As Stack(Of SimplifiedTextBoxState) = New Stack(Of SimplifiedTextBoxState)()


    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return undoStack.Count > 0
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return redoStack.Count > 0
        End Get
    End Property

    Public Sub Undo()
        Undo_Click()
    End Sub
    Public Sub Redo()
        Redo_Click()
    End Sub


    Private txtBox As TextBoxBase
    ''' <summary>
    ''' True while Undo_Click or Redo_Click writes the box, so the TextChanged caused by that write
    ''' does not push a new undo state.
    ''' </summary>
    Private IsUndoRedoing As Boolean = False

    Public Sub New(ByVal txtBox As TextBoxBase)

        Me.txtBox = txtBox

        'Initialize 
        undoStack = New Stack(Of SimplifiedTextBoxState)()
        redoStack = New Stack(Of SimplifiedTextBoxState)()

        ' The starting state is pushed at once, so CanUndo is already True before any edit.
        SafeAddStateToUndoStack()

        'Attach event handlers 
        AddHandler txtBox.KeyDown, New KeyEventHandler(AddressOf textbox_KeyDown)
        AddHandler txtBox.TextChanged, New EventHandler(AddressOf textbox_TextChanged)

    End Sub

    ''' <summary> Cleanly and thoroughly and safely handle adding state to Undo stack. </summary>
    Private Sub SafeAddStateToUndoStack()
        Try
            ' A null box returns before the push and before the event is raised.
            If txtBox Is Nothing Then
                Return
            End If
            undoStack.Push(New SimplifiedTextBoxState() With {
                .Text = txtBox.Text,
                .SelectionStart = txtBox.SelectionStart,
                .SelectionLength = txtBox.SelectionLength
            })
            RaiseEvent UndeoRedoStateChanged(Me, New EventArgs())
        Catch ignoreexception As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The current state goes to redoStack, then the top of undoStack is popped. Since TextChanged
    ''' pushes the state after each change, that top usually equals the current text; in that case a
    ''' second entry is popped and returned so the undo visibly changes something. Example: start
    ''' empty, type a then b; undoStack is '', 'a', 'ab' and the box shows 'ab'. The popped 'ab'
    ''' matches, so 'a' is returned and only '' remains. A matching last entry is still returned.
    ''' </summary>
    Private Function SafeUndo() As SimplifiedTextBoxState
        Try
            If undoStack.Count > 0 Then
                redoStack.Push(New SimplifiedTextBoxState() With {
                    .Text = txtBox.Text,
                    .SelectionStart = txtBox.SelectionStart,
                    .SelectionLength = txtBox.SelectionLength
                })
                Dim undoState As SimplifiedTextBoxState = undoStack.Pop()

                If undoStack.Count > 0 Then
                    If String.Compare(txtBox.Text, undoState.Text) = 0 Then
                        Return undoStack.Pop()
                    End If
                End If


                Return undoState
            End If
        Catch

        Finally
            RaiseEvent UndeoRedoStateChanged(Me, New EventArgs())
        End Try
        ' Reached when undoStack is empty or an exception occurred; Undo_Click then leaves the box
        ' unchanged.
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors SafeUndo with the stacks swapped. Continuing the example: redoStack holds 'ab' and
    ''' the box shows 'a'. 'a' is pushed onto undoStack and 'ab' is popped; redoStack is then empty,
    ''' so 'ab' is returned.
    ''' </summary>
    Private Function SafeRedo() As SimplifiedTextBoxState
        Try
            If redoStack.Count > 0 Then
                undoStack.Push(New SimplifiedTextBoxState() With {
                    .Text = txtBox.Text,
                    .SelectionStart = txtBox.SelectionStart,
                    .SelectionLength = txtBox.SelectionLength
                })
                Dim redoState As SimplifiedTextBoxState = redoStack.Pop()

                If redoStack.Count > 0 Then
                    If String.Compare(txtBox.Text, redoState.Text) = 0 Then
                        Return redoStack.Pop()
                    End If
                End If


                Return redoState
            End If
        Catch
        Finally
            RaiseEvent UndeoRedoStateChanged(Me, New EventArgs())
        End Try
        Return Nothing
    End Function

    Private Sub textbox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If txtBox Is Nothing Then
                Return
            End If
            If txtBox.IsDisposed Then
                Return
            End If

            ' Ctrl+Z undoes, and Ctrl+Y and Ctrl+R both redo. Handled and SuppressKeyPress keep
            ' these keys from being passed on as a key press.
            If e.KeyCode = Keys.Z AndAlso e.Control Then
                e.Handled = True
                e.SuppressKeyPress = True
                Undo_Click()
            ElseIf (e.KeyCode = Keys.Y OrElse e.KeyCode = Keys.R) AndAlso e.Control Then
                e.Handled = True
                e.SuppressKeyPress = True
                Redo_Click()
            End If
        Catch
        End Try
    End Sub


    Private Sub Undo_Click()
        IsUndoRedoing = True
        Try
            Dim undoState As SimplifiedTextBoxState = SafeUndo()

            If undoState IsNot Nothing Then
                txtBox.Text = undoState.Text
                txtBox.SelectionStart = undoState.SelectionStart
                txtBox.SelectionLength = undoState.SelectionLength
            End If
        Catch
        End Try
        ' The flag is reset after the Try, so it returns to False even when applying the snapshot
        ' throws.
        IsUndoRedoing = False
    End Sub
    Private Sub Redo_Click()
        IsUndoRedoing = True
        Try
            Dim redoState As SimplifiedTextBoxState = SafeRedo()

            If redoState IsNot Nothing Then
                txtBox.Text = redoState.Text
                txtBox.SelectionStart = redoState.SelectionStart
                txtBox.SelectionLength = redoState.SelectionLength
            End If
        Catch
        End Try
        IsUndoRedoing = False
    End Sub
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If txtBox Is Nothing Then
                Return
            End If
            If txtBox.IsDisposed Then
                Return
            End If
            ' Outside undo and redo, every text change, including programmatic ones, pushes a
            ' snapshot.
            If Not IsUndoRedoing Then
                SafeAddStateToUndoStack()
            End If
        Catch
        End Try
    End Sub


End Class
#End Region

Public Class SaveLoadList
#Region "Operations"
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Matches the pattern baa.su.ZW joined with _filewildcard. Any failure, including a missing
    ''' folder, is swallowed, so the save continues.
    ''' </summary>
    Private Shared Sub DeleteFiles(ByVal _folder As String, ByVal _filewildcard As String)
        Try
            Dim files As String() = Directory.GetFiles(_folder, baa.su.ZW + _filewildcard)
            For Each file As String In files
                MM.GF.DeleteFile(file, True)
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Target path and type name for one output file, stored under its file number.
    ''' </summary>
    Private Class ClassForSingleSave
        'Properties (Variables)
        Public FullFilePath As String
        Public ClassNamespace As String
    End Class
    ''' <summary>
    ''' The file number is the position of the key in ascending key order. Example: with keys 0
    ''' and 2, key 0 is written as file 0 and key 2 as file 1. _folder must end
    ''' with a path separator because the path is built by concatenation. A failure on one file does
    ''' not stop the others; all failures are thrown together once every file has been attempted.
    ''' </summary>
    Public Shared Sub Serialize2Folder(Of T)(ByVal _folder As String, ByVal _filewildcard As String, ByVal TList As ConcurrentDictionary(Of Integer, List(Of T)), Optional NonTypeParameters As Boolean = False)

        ' Matching files from an earlier save are deleted before new ones are written. An empty
        ' TList therefore only deletes.
        DeleteFiles(_folder, _filewildcard)
        Dim ClassList As New ConcurrentDictionary(Of Integer, ClassForSingleSave)
        Dim Counter As Integer = 0
        ' ToArray takes a snapshot, so keys added or removed on other threads during the save do
        ' not shift the numbering. Sort then orders it by ascending key.
        Dim Items As KeyValuePair(Of Integer, List(Of T))() = TList.ToArray()
        Array.Sort(Items, Function(a, b) a.Key.CompareTo(b.Key))
        For Each ItemToBeadded In Items
            Dim CFSS = New ClassForSingleSave()
            CFSS.FullFilePath = _folder + _filewildcard + Counter.ToString() + baa.su.WaK
            CFSS.ClassNamespace = MM.GF.GetTypeAssemblyQualifiedName(GetType(T))
            ClassList.TryAdd(Counter, CFSS)
            Counter = Counter + 1
        Next
        Dim ccc As New ConcurrentDictionary(Of Integer, Exception)
        ' ClassList holds one entry per snapshot item, so index i picks both Items(i) and its
        ' file. If another thread removed that key after the snapshot, TryGetValue fails and that
        ' file is skipped without an error.
        Parallel.For(0, ClassList.Count,
                Sub(i) 'do save everythingseparately

                    Try
                        Dim model As List(Of T) = Nothing
                        If TList.TryGetValue(Items(i).Key, model) Then  'if class present under such index
                            Dim cc As ClassForSingleSave = Nothing
                            If ClassList.TryGetValue(i, cc) Then  'if class present under such index
                                MM.JsonHelperNet4.Serialize2JSONFile(Of List(Of T))(cc.FullFilePath, model, NonTypeParameters)
                            End If
                        End If
                    Catch ex As Exception
                        ccc.TryAdd(i, ex)
                    End Try

                End Sub)
        If ccc.Count > 0 Then
            Throw New AggregateException(ccc.Values)
        End If
    End Sub

    ''' <summary>
    ''' Each path is read in parallel and stored under its index in _filepaths, not under the number
    ''' in its file name. A missing or unreadable file leaves a gap at that index, with no error.
    ''' TryAdd keeps any entry already in TListList at that index, so a non-empty dictionary passed
    ''' in keeps its old lists there.
    ''' </summary>
    Public Shared Sub Deserialize2ListList(Of T)(ByVal _filepaths As String(), ByVal TListList As ConcurrentDictionary(Of Integer, List(Of T)), Optional NonTypeParameters As String = Nothing)
        Try

            Parallel.For(0, _filepaths.Count,
                    Sub(i)

                        Try
                            Dim FFF As String = _filepaths(i)
                            If File.Exists(FFF) Then
                                Dim model As List(Of T) = MM.JsonHelperNet4.DeserializeFromJSONFile(Of List(Of T))(FFF, NonTypeParameters)
                                TListList.TryAdd(i, model)
                            End If
                        Catch

                        End Try

                    End Sub)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Same as Deserialize2ListList, but calls the deserializer with the file path only.
    ''' </summary>
    Public Shared Sub DeserializeX2ListList(Of T)(ByVal _filepaths As String(), ByVal TListList As ConcurrentDictionary(Of Integer, List(Of T)))
        Try

            Parallel.For(0, _filepaths.Count,
                    Sub(i)

                        Try
                            Dim FFF As String = _filepaths(i)
                            If File.Exists(FFF) Then
                                Dim model As List(Of T) = MM.JsonHelperNet4.DeserializeFromJSONFile(Of List(Of T))(FFF)
                                TListList.TryAdd(i, model)
                            End If
                        Catch

                        End Try

                    End Sub)
        Catch

        End Try
    End Sub

#End Region

End Class
