' Shows a checkable list of processes in an AdvTree and keeps that list up to date while the
' control runs. Start loads saved ProcessHolder entries from an XML file, or six built-in
' defaults, and adds one node per entry. It then starts a ProcessMonitor, whose ProcessStarted
' events add newly seen user processes as unchecked nodes. Stop saves the checked and user-added
' entries back to the file and detaches the monitor. The knownProcesses set, keyed by
' ProcessHolder equality, keeps an entry from being added twice, both while loading and during
' monitoring.
Imports DevComponents.AdvTree
Imports System.Security
Imports System.Security.AccessControl
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports ZalsaNo.MM.ProcessH

Public Class ProcessTree

#Region "    variables    "
    ''' <summary>
    ''' Replaced in ProcessTree_Load, so Start and Stop must run after Load to use the final path.
    ''' </summary>
    Private appsFilePath As String = baa.ben.an
    Private processMonitor As MM.ProcessH.ProcessMonitor
    ''' <summary>
    ''' Created anew in each Start call and read by processMonitor_ProcessStarted to skip entries
    ''' already shown.
    ''' </summary>
    Private knownProcesses As HashSet(Of ProcessHolder)
#End Region

#Region "    =>    c o n s t r u c t o r    <="


    ''' <summary>
    ''' Checked when nodes are built in AddNode and again whenever Enabled is set, so changing it
    ''' later takes effect only after the next Enabled assignment.
    ''' </summary>
    Public DisableCurrentProcess As Boolean = True

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region "    properties    "
    Public Event AfterCheck(sender As Object, p As ProcessHolder)
    ''' <summary>
    ''' Shadows the base Enabled so that every assignment also refreshes the enabled state of the
    ''' existing nodes.
    ''' </summary>
    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            checkChildrenEnabled1()
        End Set
    End Property
    ''' <summary>
    ''' Reads only the top-level nodes of AdvTree1 and skips checked nodes whose Tag is not a
    ''' ProcessHolder; returns an empty array when nothing is checked.
    ''' </summary>
    Public ReadOnly Property SelectedProcesses As ProcessHolder()
        Get
            Dim l As New List(Of ProcessHolder)
            For Each node As Node In AdvTree1.Nodes
                If Not node.Checked Then Continue For
                Dim p As ProcessHolder = TryCast(node.Tag, ProcessHolder)
                If p IsNot Nothing Then l.Add(p)
            Next
            Return l.ToArray
        End Get
    End Property
#End Region

#Region "    methods    "
    Private Sub checkChildrenEnabled1()
        On Error Resume Next
        For Each nn As Node In AdvTree1.Nodes
            Dim ph As ProcessHolder = TryCast(nn.Tag, ProcessHolder)
            ' A node is enabled only while the control is enabled and, if DisableCurrentProcess is
            ' set, only if its name differs from this process's name. The comparison is ordinal
            ' and case-sensitive.
            nn.Enabled = Enabled AndAlso Not (DisableCurrentProcess AndAlso ph IsNot Nothing AndAlso String.CompareOrdinal(ph.ProcessName, System.Diagnostics.Process.GetCurrentProcess.ProcessName) = 0)
        Next
    End Sub

    Private Sub ProcessTree_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        appsFilePath = MM.GF.GetApplicationRoamingFolder & baa.ben.anU
        AdvTree1.Dock = DockStyle.Fill

        AdvTree1.ExpandWidth = 0
        AdvTree1.GridLinesColor = System.Drawing.ColorTranslator.FromHtml(baa.ben.aCL)

        AdvTree1.SelectionBoxStyle = eSelectionStyle.HighlightCells
        AdvTree1.FullRowSelect = True
        AdvTree1.DragDropEnabled = False
        AdvTree1.MultiSelect = True

        AdvTree1.TileSize = New System.Drawing.Size(190, 0)
    End Sub


    ''' <summary>
    ''' Expects Load to have run, because the file path is set there. Calling Start again clears
    ''' knownProcesses but keeps the existing nodes, so entries that are already shown get added a
    ''' second time.
    ''' </summary>
    Public Sub Start()
        Dim l As List(Of ProcessHolder) = Nothing
        knownProcesses = New HashSet(Of ProcessHolder)
        Try
            ' A missing or unreadable file is ignored here and leads to the default list below.
            l = MM.XMLx.DeserializeFromXMLfile(Of List(Of ProcessHolder))(appsFilePath)
        Catch ex As Exception
        End Try
        If l Is Nothing OrElse l.Count < 1 Then
            l = New List(Of ProcessHolder)
            ' Each entry is inserted at index 0, so the list ends up in reverse order: TQ, Tr,
            ' anu, Tm, Tn, TN.
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.TN, .img = My.Resources.MM_congratulate_30})
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.Tn, .img = My.Resources.MM_congratulate_30})
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.Tm, .img = My.Resources.MM_Web_Browser_ico})
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.anu, .img = My.Resources.MM_Web_Browser_Mozilla_Firefox_icon_32})
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.Tr, .img = My.Resources.MM_Web_Browser_Safari_icon})
            l.Insert(0, New ProcessHolder With {.Checked = True, .FromUser = True, .ProcessName = baa.ben.TQ, .img = My.Resources.mail_configuration_32})
        End If

        If l IsNot Nothing Then
            For Each process As ProcessHolder In l
                Try
                    ' Uses ProcessHolder.Equals and GetHashCode, so saved entries with the same
                    ' lowercased name and path collapse into one node.
                    If knownProcesses.Contains(process) Then Continue For
                    Try
                        ' img is marked XmlIgnore, so entries loaded from the file always arrive
                        ' without an image. Known names get a bundled icon, other entries get an
                        ' icon taken from their path, and entries with neither keep no image.
                        If process.img Is Nothing Then
                            If String.Compare(process.ProcessName, baa.ben.TN, True) = 0 Then
                                process.img = My.Resources.MM_congratulate_30
                            ElseIf String.Compare(process.ProcessName, baa.ben.Tn, True) = 0 Then
                                process.img = My.Resources.MM_congratulate_30
                            ElseIf String.Compare(process.ProcessName, baa.ben.Tm, True) = 0 Then
                                process.img = My.Resources.MM_Web_Browser_ico
                            ElseIf String.Compare(process.ProcessName, baa.ben.anu, True) = 0 Then
                                process.img = My.Resources.MM_Web_Browser_Mozilla_Firefox_icon_32
                            ElseIf String.Compare(process.ProcessName, baa.ben.Tr, True) = 0 Then
                                process.img = My.Resources.MM_Web_Browser_Safari_icon
                            ElseIf String.Compare(process.ProcessName, baa.ben.TQ, True) = 0 Then
                                process.img = My.Resources.mail_configuration_32
                            Else
                                If Not String.IsNullOrEmpty(process.path) Then
                                    process.img = NativeMethods.GetIcon(process.path, True).ToBitmap
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    knownProcesses.Add(process)
                    AddNode(process, process.Checked)
                Catch ex As Exception
                End Try
            Next
        End If
        ' When the saved file had nothing checked, the default names are checked again by
        ' comparing each node's displayed text, ignoring case.
        Dim selProssArz() As ProcessHolder = SelectedProcesses
        If selProssArz Is Nothing OrElse selProssArz.Count < 1 Then
            'adding default selected processes
            For Each nn As Node In AdvTree1.Nodes
                If String.Compare(nn.Text, baa.ben.TN, True) = 0 Then
                    nn.Checked = True
                ElseIf String.Compare(nn.Text, baa.ben.Tn, True) = 0 Then
                    nn.Checked = True
                ElseIf String.Compare(nn.Text, baa.ben.Tm, True) = 0 Then
                    nn.Checked = True
                ElseIf String.Compare(nn.Text, baa.ben.anu, True) = 0 Then
                    nn.Checked = True
                ElseIf String.Compare(nn.Text, baa.ben.Tr, True) = 0 Then
                    nn.Checked = True
                ElseIf String.Compare(nn.Text, baa.ben.TQ, True) = 0 Then
                    nn.Checked = True
                End If
            Next
        End If
        startWatch()
    End Sub

    ''' <summary>
    ''' Does nothing when no monitor is running, so nothing is saved if Start was never called or
    ''' startWatch failed.
    ''' </summary>
    Public Sub [Stop]()
        On Error Resume Next
        If processMonitor Is Nothing Then Return

        Dim l As New List(Of ProcessHolder)
        For Each nn As Node In AdvTree1.Nodes
            Dim p As ProcessHolder = TryCast(nn.Tag, ProcessHolder)
            If p IsNot Nothing Then
                ' Entries picked up by monitoring, which have FromUser False, are saved only while
                ' checked. User entries are always kept, with their current check state.
                If nn.Checked OrElse p.FromUser Then
                    p.Checked = nn.Checked
                    l.Add(p)
                End If
            End If
        Next
        If l IsNot Nothing AndAlso l.Count > 0 Then
            ' OrderByDescending is a stable sort, so this gives checked entries first and
            ' alphabetical order within each group. For example, b checked, a unchecked and c
            ' checked are saved as b, c, a.
            l = l.OrderBy(Function(x) x.ProcessName).ToList
            l = l.OrderByDescending(Function(x) x.Checked).ToList
        End If
        MM.XMLx.Serialize2XMLfile(Of List(Of ProcessHolder))(appsFilePath, l)

        ' The handlers are removed before stopping so that no late event reaches this control
        ' after it has released the monitor.
        RemoveHandler processMonitor.ProcessExited, AddressOf processMonitor_ProcessExited
        RemoveHandler processMonitor.ProcessStarted, AddressOf processMonitor_ProcessStarted
        processMonitor.StopWatcher()
        processMonitor = Nothing
    End Sub

    ''' <summary>
    ''' Any failure while creating or starting the monitor is swallowed and leaves processMonitor
    ''' set, but processes started afterwards may not appear.
    ''' </summary>
    Private Sub startWatch()
        Try
            processMonitor = New MM.ProcessH.ProcessMonitor
            AddHandler processMonitor.ProcessExited, AddressOf processMonitor_ProcessExited
            AddHandler processMonitor.ProcessStarted, AddressOf processMonitor_ProcessStarted
            processMonitor.WatchingDelay = 500
            processMonitor.StartWatcher()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Re-invokes itself synchronously on the UI thread when the monitor raises the event from
    ''' another thread.
    ''' </summary>
    Private Sub processMonitor_ProcessExited(p() As ProcessX)
        Try
            If Me.InvokeRequired Then ' InvokeRequired required compares the thread ID of the
                ' calling thread to the thread ID of the creating thread.
                ' If these threads are different, it returns true.
                Me.Invoke(New MethodInvoker(Sub() processMonitor_ProcessExited(p)))
            Else
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Re-invokes itself on the UI thread, because it changes AdvTree1 and knownProcesses.
    ''' </summary>
    Private Sub processMonitor_ProcessStarted(p() As ProcessX)
        Try
            If Me.InvokeRequired Then ' InvokeRequired required compares the thread ID of the
                ' calling thread to the thread ID of the creating thread.
                ' If these threads are different, it returns true.
                Me.Invoke(New MethodInvoker(Sub() processMonitor_ProcessStarted(p)))
            Else
                For Each x As ProcessX In p
                    Try
                        ' Only user processes that have a path become nodes.
                        If Not x.IsUserProcess Then Continue For
                        If String.IsNullOrEmpty(x.Path) Then Continue For
                        Dim ph As New ProcessHolder With {.ProcessName = x.ProcessName, .img = x.Icon, .path = x.Path}
                        ' The second check catches entries stored without a path, whose hash uses
                        ' the name alone. A default entry with no path therefore blocks a started
                        ' process of the same name, whatever its path. A saved entry with a
                        ' different path does not block it.
                        If Not Me.knownProcesses.Contains(ph) AndAlso Not Me.knownProcesses.Contains(New ProcessHolder With {.ProcessName = x.ProcessName}) Then
                            Me.knownProcesses.Add(ph)
                            ' Processes found this way start unchecked, and FromUser stays False.
                            Me.AddNode(ph, False)
                        End If
                        Debug.WriteLine(String.Format(baa.ben.akK, x.ProcessName, x.OwnerUser, x.Path, If(x.Icon Is Nothing, baa.ben.akj, baa.ben.akJ), x.IsUserProcess))
                        Dim parent As ProcessX = x.ParentProcess
                        If parent IsNot Nothing Then
                            Debug.WriteLine(String.Format(baa.ben.akk, parent.ProcessName, parent.OwnerUser, parent.Path, If(parent.Icon Is Nothing, baa.ben.akj, baa.ben.akJ), parent.IsUserProcess))
                        End If
                    Catch ex As Exception

                    End Try

                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passing addToTop inserts the node at index 0; otherwise it is appended.
    ''' </summary>
    Public Sub AddNode(p As ProcessHolder, [checked] As Boolean, Optional addToTop As Boolean = False)
        On Error Resume Next
        Dim n As New Node
        n.CheckBoxVisible = True
        n.Text = MM.GF.LimitTextLength(p.ProcessName, 42)
        n.Image = p.img
        n.Enabled = Me.Enabled
        n.Tooltip = p.path
        n.Checked = [checked]
        n.Visible = True
        n.Tag = p
        If DisableCurrentProcess Then
            Dim cp As Process = System.Diagnostics.Process.GetCurrentProcess
            ' When DisableCurrentProcess is set, this overwrites the Me.Enabled value assigned
            ' above, so the node's state depends on the name match until Enabled is set again.
            n.Enabled = String.CompareOrdinal(p.ProcessName, cp.ProcessName) <> 0
        End If

        If addToTop Then AdvTree1.Nodes.Insert(0, n) Else AdvTree1.Nodes.Add(n)
        AddHandler n.NodeClick, AddressOf row1_Click
    End Sub

    Private Sub row1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub AdvTree1_Click(sender As Object, e As EventArgs) Handles AdvTree1.Click

    End Sub

    ''' <summary>
    ''' The checked cell's parent node carries the ProcessHolder. Nodes without one raise no
    ''' AfterCheck event.
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(sender As Object, e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles AdvTree1.AfterCheck
        Try
            Dim nd As Node = e.Cell.Parent
            Dim p As ProcessHolder = TryCast(nd.Tag, ProcessHolder)
            If p IsNot Nothing Then
                RaiseEvent AfterCheck(Me, p)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DeleteOrphanedGuests(parent As Node)
        Dim Startindex As Integer = 0
        Dim index As Integer = parent.Index
        Dim found As Boolean = False
        For i As Integer = 0 To AdvTree1.Nodes.Count - 1
            If parent.Checked Then
                If Not found Then
                    found = True
                Else
                End If
            Else
                If found Then Startindex = i - 1
            End If

        Next
    End Sub

#End Region

#Region "    c l a s s    P r o c e s s H o l d e r    "
    <Serializable()> _
    Partial Public Class ProcessHolder

        ''' <summary>
        ''' Not written to XML, which is why Start rebuilds images after loading.
        ''' </summary>
        <XmlIgnore()> _
        Public img As Image
        Public path As String

        Public ProcessName As String
        Public FromUser As Boolean
        Public Checked As Boolean

        ''' <summary>
        ''' ProcessName must not be Nothing, or this throws. Without a path, the hash comes from the
        ''' lowercased name alone. With a path, it comes from the name and path combined through the
        ''' DU format string, so the same name with two paths gives two keys.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            If String.IsNullOrEmpty(Me.path) Then Return (Me.ProcessName.ToLowerInvariant).GetHashCode

            Return String.Format(baa.ben.DU, Me.ProcessName.ToLowerInvariant, Me.path.ToLowerInvariant).GetHashCode
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim other As ProcessHolder = TryCast(obj, ProcessHolder)
            If other Is Nothing Then Return False
            ' Equality compares hash codes only, so two holders count as equal exactly when their
            ' hashes match, case-insensitively on name and path.
            Return Me.GetHashCode = other.GetHashCode
        End Function

    End Class
#End Region

End Class
