' Builds a numeric picker for how many jobs run in parallel on a caller-supplied ComboBoxEx and
' keeps the chosen count in PARALLEL_JOB_COUNT. Both constructors go through
' SubNew_InternalArranged, which stores the settings, attaches the handlers, fills items "1" to
' MaxJobCount and restores the saved index. That restore fires SelectedIndexChanged, which turns
' the index into the count and raises JubCountHasChanged. When
' KullanciBagisYapmismiVeyaSatinAlmismi is False, the selection is capped at MinJobCount4FreeUsers
' and is never saved. When it is True, closing the drop-down saves the index.
Namespace MM
Public Class ParallelJobsClass
    ''' <summary>
    ''' ParallelJobsClass te JubCountHasChanged özelliğine ayarlı Nesneyi oluştur
    ''' içerideki PARALLEL_JOB_COUNT ile değeri saklıdır.
    ''' dışarıdan subject te saklanan bu değer verilebilir.
    ''' </summary>
    ''' <param name="OwnerWindow">Form Kendisi</param>
    ''' <param name="comboParallelJobs">Combo Nesnesi</param>
    ''' <param name="SectionName">"ThreadCount","SimesirCount","BrowserCount" vs</param>
    ''' <param name="MaxJobCount">MAx sayı</param>
    ''' <param name="DefaultJobCount">Default sayı</param>
    ''' <param name="KullanciBagisYapmismiVeyaSatinAlmismi">KPSS de paralel iş sayısını ayarlı sayıdan sonrasında donate etmek parayı vermek gerekiyor.</param>
    ''' <param name="MinJobCount4FreeUsers">Ücretsiz kullananların en düşük seçebilecekleri iş sayısı</param>
    Public Sub New(ByVal OwnerWindow As System.Windows.Forms.IWin32Window,
                    ByRef comboParallelJobs As DevComponents.DotNetBar.Controls.ComboBoxEx,
                    ByVal SectionName As String,
                    ByVal MaxJobCount As Integer,
                    ByVal MinJobCount4FreeUsers As Integer,
                    ByVal DefaultJobCount As Integer,
                    ByVal KullanciBagisYapmismiVeyaSatinAlmismi As Boolean)
        ' Errors are swallowed here and inside the setup routine, so building the object does not
        ' throw.
        On Error Resume Next
        SubNew_InternalArranged(OwnerWindow, comboParallelJobs, SectionName, MaxJobCount, MinJobCount4FreeUsers, DefaultJobCount, KullanciBagisYapmismiVeyaSatinAlmismi, N_)
    End Sub

    Public Sub New(ByVal OwnerWindow As System.Windows.Forms.IWin32Window,
                    ByRef comboParallelJobs As DevComponents.DotNetBar.Controls.ComboBoxEx,
                    ByVal SectionName As String,
        ByVal MaxJobCount As Integer,
        ByVal MinJobCount4FreeUsers As Integer,
        ByVal DefaultJobCount As Integer,
        ByVal KullanciBagisYapmismiVeyaSatinAlmismi As Boolean, ByVal KeyName As String)

        ' Same setup as the first constructor, but the caller chooses the settings key.
        SubNew_InternalArranged(OwnerWindow, comboParallelJobs, SectionName, MaxJobCount, MinJobCount4FreeUsers, DefaultJobCount, KullanciBagisYapmismiVeyaSatinAlmismi, KeyName)
    End Sub
    Private Sub SubNew_InternalArranged(ByVal OwnerWindow As System.Windows.Forms.IWin32Window,
                    ByRef comboParallelJobs As DevComponents.DotNetBar.Controls.ComboBoxEx,
                    ByVal SectionName As String,
                    ByVal MaxJobCount As Integer,
                    ByVal MinJobCount4FreeUsers As Integer,
                    ByVal DefaultJobCount As Integer,
                    ByVal KullanciBagisYapmismiVeyaSatinAlmismi As Boolean, ByVal KeyName As String)
        On Error Resume Next

        baseOwnerWindow = OwnerWindow
        baseComboParallelJobs = comboParallelJobs
        baseSectionName = SectionName
        baseMaxJobCount = MaxJobCount
        baseMinJobCount4FreeUsers = MinJobCount4FreeUsers
        baseDefaultJobCount = DefaultJobCount
        baseKullanciBagisYapmismiVeyaSatinAlmismi = KullanciBagisYapmismiVeyaSatinAlmismi
        baseKeyName = KeyName
        If String.IsNullOrEmpty(baseKeyName) Then baseKeyName = pp_ParallelJobSection
        ' Removing each handler before adding it keeps this instance's handlers attached only
        ' once.
        RemoveHandler baseComboParallelJobs.DropDownClosed, AddressOf comboParallelJobs_DropDownClosed
        RemoveHandler baseComboParallelJobs.SelectedIndexChanged, AddressOf comboParallelJobs_SelectedIndexChanged
        AddHandler baseComboParallelJobs.DropDownClosed, AddressOf comboParallelJobs_DropDownClosed
        AddHandler baseComboParallelJobs.SelectedIndexChanged, AddressOf comboParallelJobs_SelectedIndexChanged
        ' DropDownList allows only the listed items, so SelectedIndex + 1 is always the job count.
        baseComboParallelJobs.DropDownStyle = ComboBoxStyle.DropDownList
        baseComboParallelJobs.Cursor = Cursors.Hand
        'load
        baseComboParallelJobs.Items.Clear()
        For I As Integer = 1 To MaxJobCount
            baseComboParallelJobs.Items.Add(I.ToString)
        Next
        ' The index, not the count, is stored and restored, with bounds 0 to Count-1. For example,
        ' a DefaultJobCount of 3 gives index 2 ("3"), and 0 gives index 0. The handlers are
        ' already attached, so this assignment initializes PARALLEL_JOB_COUNT.
        baseComboParallelJobs.SelectedIndex = Config.LoadForm_GetSetting(pp_AppName, baseSectionName, baseKeyName, 0, baseComboParallelJobs.Items.Count - 1, Math.Max(baseDefaultJobCount - 1, 0))

    End Sub
    Public Event JubCountHasChanged As EventHandler
    ''' <summary>
    ''' This value of 20 stays in effect until SelectedIndexChanged first runs.
    ''' </summary>
    Public PARALLEL_JOB_COUNT As Integer = 20
    Private PaidUser As Boolean
    Private baseComboParallelJobs As DevComponents.DotNetBar.Controls.ComboBoxEx ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseSectionName As String ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseMaxJobCount As Integer ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseMinJobCount4FreeUsers As Integer = 1 ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseDefaultJobCount As Integer ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseKullanciBagisYapmismiVeyaSatinAlmismi As Boolean = False ''SubNew sonrasinda bir kere ayarlanmalidir.
    Private baseOwnerWindow As System.Windows.Forms.IWin32Window = Nothing
    Private baseKeyName As String = N_

    Private Sub comboParallelJobs_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        PaidUser = baseKullanciBagisYapmismiVeyaSatinAlmismi
        If Not PaidUser Then
            ' A free user whose current index is past the free limit (index above
            ' MinJobCount4FreeUsers - 1) gets the donation or purchase prompt, and nothing is
            ' saved.
            If baseComboParallelJobs.SelectedIndex > baseMinJobCount4FreeUsers - 1 Then frmKayit._ShowDonationRequestOrBuy4ThisFeature(baseOwnerWindow, False)
        Else
            ' Saves the index, so a paid choice of "5" is stored as "4".
            Config.SAVE(pp_AppName, baseSectionName, baseKeyName, baseComboParallelJobs.SelectedIndex.ToString)
        End If
    End Sub
    Private Sub comboParallelJobs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        PaidUser = baseKullanciBagisYapmismiVeyaSatinAlmismi
        If Not PaidUser Then
            ' A free user always gets the free minimum, whatever is selected.
            PARALLEL_JOB_COUNT = baseMinJobCount4FreeUsers
            If baseComboParallelJobs.SelectedIndex > baseMinJobCount4FreeUsers - 1 Then
                ' With a limit of 2, picking "5" (index 4) snaps back to index 1. That assignment
                ' runs this handler again, which then raises the event a second time.
                baseComboParallelJobs.SelectedIndex = baseMinJobCount4FreeUsers - 1
            End If
        Else
            ' For a paid user, index 4 gives 5 jobs.
            PARALLEL_JOB_COUNT = baseComboParallelJobs.SelectedIndex + 1
        End If
        RaiseEvent JubCountHasChanged(Me, New System.EventArgs)
    End Sub
End Class
End Namespace
