Imports System.IO
Imports System.Text
Imports System.Threading
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM

Partial Public Class TorProxyOcx
    Inherits MyOcxBase

    Private dli As String
    Private dlk As TorInstance
    Private dmx As frmGetTorBridgeWithProxy
    Private dmy As frmGetTorBridgeWithWebProxy
    Private dmz As Boolean
    Private dna As Integer
    Private dnb As Stopwatch
    Private dnc As Byte()
    Private dne As String
    Private dnf As Boolean
    Private dng As String
    Private dnh As Boolean

#Region "View"

    ''' <summary>
    ''' Draw String and Bridges
    ''' </summary>
    Private Sub DrawBridgesAdvanced(zlistOfObjects As List(Of KeyValuePair(Of String, Bitmap)))
        On Error Resume Next

        ' Determine the size of the combined bitmap based on the original image
        Dim originalWidth As Integer = Tsc.Width
        Dim originalHeight As Integer = Tsc.Height


        Dim espacio As Integer = 2
        Dim espacioLinking As Integer = 10

        Dim combinedWidth As Integer = originalWidth
        Dim combinedHeight As Integer = originalHeight


        ' Create a new bitmap with the combined dimensions
        Dim combinedBitmap As New Bitmap(combinedWidth, combinedHeight)

        ' Draw the original image and additional bitmap onto the combined bitmap
        Using gfx As Graphics = Graphics.FromImage(combinedBitmap)

            gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            gfx.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gfx.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            gfx.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gfx.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias


            gfx.Clear(Color.Transparent)

            ' Draw original bitmaps and links between them

            Dim fontUsed As Font = Tsc.Font
            Dim FFBrush As New SolidBrush(Color.Black)
            Dim PPen As New Pen(Color.Black)

            Dim imgArrow As Bitmap = My.Resources.ArrowRight
            Dim ImageX As Integer = espacio
            Dim ImageY As Integer = ImageX + imgArrow.Height \ 2
            Dim linkingLenght As Integer = (combinedWidth - (imgArrow.Width + 2 * espacio) * zlistOfObjects.Count) \ (zlistOfObjects.Count - 1)

            Dim Left As Integer = espacio

            Dim aIndexStep As Integer = 0
            Dim sf As New StringFormat()
            sf.FormatFlags = StringFormatFlags.DirectionVertical

            For Each kvp As KeyValuePair(Of String, Bitmap) In zlistOfObjects
                imgArrow = kvp.Value
                gfx.DrawImage(imgArrow, Left, ImageX, imgArrow.Width, imgArrow.Height)

                gfx.DrawString(kvp.Key, fontUsed, FFBrush, Left, 2 * espacio + imgArrow.Height, StringFormat.GenericDefault)

                Left += (imgArrow.Width + espacio)

                If aIndexStep < zlistOfObjects.Count - 1 Then
                    MM.Drwing.DrawArrow(gfx, PPen, Left, ImageY, Left + linkingLenght, ImageY, espacioLinking)
                    Left += (linkingLenght + espacio)
                End If
                aIndexStep += 1

            Next kvp

            Tsc.ImageFixedSize = New Size(0, 0)
            If Tsc.Image Is Nothing = False Then
                Dim piktura As Image = Tsc.Image
                Tsc.Image = Nothing
                piktura.Dispose()
            End If

            Tsc.Image = combinedBitmap

        End Using

    End Sub

#End Region

    Private Function torrcChecksAfterBridgesUseUpstreamProxy() As Boolean
        Try
            If Not HskTor.Checked Then Return False
            Dim torrcCustomFilePath As String = TorManager.Torrc_Custom_Settings_File_Path(meFriendlyName)

            ' Check if the file exists
            If File.Exists(torrcCustomFilePath) Then

                Dim fileContent As String = File.ReadAllText(torrcCustomFilePath, Encoding.UTF8)

                ' Split the file contents by newline to get individual lines
                Dim lines As String() = Split(fileContent, Environment.NewLine, , CompareMethod.Text)

                For Each line As String In lines
                    Dim linesArray As String() = line.Split(New Char() {" "c})
                    Dim directive As String = linesArray(0)
                    If String.IsNullOrEmpty(directive) Then
                        Continue For
                    End If
                    directive = directive.Trim
                    If String.IsNullOrEmpty(directive) Then
                        Continue For
                    End If
                    directive = directive.ToLowerInvariant
                    If directive.StartsWith(xConstants.TorrcCustom_07_x_http_proxy) Then
                        Continue For
                    End If
                    If directive.StartsWith(xConstants.TorrcCustom_02_x_HttpsProxy) Then
                        Return True
                    End If
                    If directive.StartsWith(xConstants.TorrcCustom_04_x_Socks4Proxy) Then
                        Return True
                    End If
                    If directive.StartsWith(xConstants.TorrcCustom_05_x_Socks5Proxy) Then
                        Return True
                    End If
                    If directive.StartsWith(xConstants.TorrcCustom_06_x_Socky5ProxyUsername) Then
                        Return True
                    End If
                Next line
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Sub DrawHelpText(zx As Object, e As PaintEventArgs)
        On Error Resume Next
        Dim h As Short = e.Graphics.VisibleClipBounds.Height - 1
        If FxCustomMode.Checked = False Then
            Dim strVal As String = FxCustomMode.Text
            Dim sizeVal As SizeF = MM.Drwing.MeasureString(strVal, FxCustomMode.Font)
            e.Graphics.DrawImage(My.Resources.HelpIcon, sizeVal.Width + 3 * 1 * 8, 0, h, h)
        Else
        End If
    End Sub

    Private Sub SwitchButtonItem1_ValueChanged(zx As Object, e As DevComponents.DotNetBar.Controls.CheckBoxXChangeEventArgs)
        On Error Resume Next
        If Me.isMeLoaded = False Then Exit Sub

    End Sub

    Private Sub btnUnlockSettings_Click(sender As Object, e As EventArgs)
        On Error Resume Next

    End Sub

    Private Sub btnLockSettings_Click(sender As Object, e As EventArgs)
        On Error Resume Next

    End Sub

#Region "Tor Custom Client"

    Private Sub btnTorCustomClient_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub btnPasteBridgesFromClipboard_Click(sender As Object, e As EventArgs)
        Try
            Dim aText As String = Clipboard.GetText()
            If String.IsNullOrEmpty(aText) Then
                Exit Sub
            End If
            Dim aBridgeLInes As String = TorManager.ArrangeBridgeLines(aText)
            TorCustomBridges.AddBridge(aBridgeLInes)
            If aText.Length <> aBridgeLInes.Length Then

                ShowAlert(Localization.GetLocalString(xConstants.txtBridgesArranged, dli, Nothing), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
            End If
        Catch myEx As Exception
            ShowAlert(myEx, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    Private Sub btnEditBridges_Click(sender As Object, e As EventArgs)
        Try
            Dim frmEditBridges As TextBox = New TextBox()
            frmEditBridges.Multiline = True
            frmEditBridges.WordWrap = False
            frmEditBridges.ScrollBars = ScrollBars.Both

            Using acForm As New Form
                acForm.Controls.Add(frmEditBridges)
                acForm.Text = Localization.GetLocalString(xConstants.btnEditBridges, dli, Nothing)
                frmEditBridges.Text = TorCustomBridges.GetBridgeLines
                frmEditBridges.Dock = DockStyle.Fill

                acForm.StartPosition = FormStartPosition.CenterParent
                acForm.MinimumSize = New Size(Math.Min(1000, Screen.PrimaryScreen.WorkingArea.Width), 600)

                frmEditBridges.SelectionStart = frmEditBridges.Text.Length

                acForm.ShowDialog(Me)

                Dim aBridgeLInes As String = TorManager.ArrangeBridgeLines(frmEditBridges.Text)
                If aBridgeLInes.Length <> frmEditBridges.Text.Length Then
                    ShowAlert(Localization.GetLocalString(xConstants.txtBridgesArranged, dli, Nothing), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
                End If

                TorCustomBridges.Clear()
                TorCustomBridges.AddBridge(aBridgeLInes)

                ' Dispose the TextBox when you're done with it
                frmEditBridges.Dispose()
                frmEditBridges = Nothing
            End Using
        Catch myEx As Exception
            ShowAlert(myEx, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    Private Sub btnCopyBridgesToClipboard_Click(sender As Object, e As EventArgs)
        Try
            Clipboard.SetText(TorCustomBridges.GetBridgeLines)
        Catch myEx As Exception
            ShowAlert(myEx, True, 10, LocationNew.BotomRight)
        End Try
    End Sub

    Private Sub btnGetBridges_Click(sender As Object, e As EventArgs)
        On Error Resume Next

    End Sub

    Private Sub UpdateTorProgress()
        On Error Resume Next
        If CircularProgressTor.IsRunning = False Then
            ProgressBarTor.ProgressType = eProgressItemType.Standard
            ProgressBarTor.Text = String.Empty
            ProgressBarTor.TextVisible = False
        Else
            If ProgressBarTor.ProgressType = eProgressItemType.Standard Then ProgressBarTor.ProgressType = eProgressItemType.Marquee
            ProgressBarTor.Text = ProgressBarTor.Value.ToString & xConstants.PercentSuffix
            If ProgressBarTor.TextVisible = False Then ProgressBarTor.TextVisible = True
        End If

        UpdateGroupConButtonImage()
    End Sub

    Private Sub btnStartStopTor_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub btnSendCommand_Click(sender As Object, e As EventArgs)
        Try
            Debug.WriteLine(Me.dlk.SEND_COMMAND(TxtCommand.Text))
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    Private Sub Buttontorcustomsettings_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Using frmCustomsettings As New frmTORcustomsettings
            With frmCustomsettings
                .meFriendlyName = meFriendlyName
                .StartPosition = FormStartPosition.CenterParent
                .ShowDialog(Me)
            End With
        End Using
    End Sub

    Private Sub btnLocalProxyStart_Click(sender As Object, e As EventArgs)
        Try
            Try
                If Me.dmy IsNot Nothing AndAlso Me.dmy.IsDisposed = False Then
                    Me.dmy.Close()
                End If
            Catch ex As Exception
            End Try

            If dmx Is Nothing Then
                dmx = New frmGetTorBridgeWithProxy
                AddHandler dmx.FormClosed, AddressOf frmGETBRIDGE_FormClosed
                dmx.Size = New Size(500, 300)
                dmx.StartPosition = FormStartPosition.Manual
                dmx.Location = Devcomponent.SetFormLocation(dmx, LocationNew.BottomLeft, 0)
                dmx.Show()
            Else
                dmx.Visible = True
            End If
        Catch ex As Exception
            If Me.dmx IsNot Nothing Then
                Me.dmx.Close()
            End If
            Me.dmx = Nothing
        End Try
    End Sub

    Private Sub frmGETBRIDGE_FormClosed(sender As Object, e As FormClosedEventArgs)
        Try
            dmx = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGetUpstreamProxyBridge_Click(sender As Object, e As EventArgs)

        Try
            Try
                If Me.dmx IsNot Nothing AndAlso Me.dmx.IsDisposed = False Then
                    Me.dmx.StopLocalProxyServers()
                    Me.dmx.Visible = False
                End If
            Catch ex As Exception
            End Try

            If Me.dmy Is Nothing Then
                dmy = New frmGetTorBridgeWithWebProxy
                AddHandler dmy.FormClosed, AddressOf frmGETBRIDGE3_FormClosed
                dmy.Size = New Size(800, 600)
                dmy.StartPosition = FormStartPosition.Manual
                dmy.Location = Devcomponent.SetFormLocation(dmy, LocationNew.BottomLeft, 0)
                dmy.Show()
            Else
                dmy.Visible = True
            End If
        Catch ex As Exception
            If Me.dmy IsNot Nothing Then
                Me.dmy.Close()
            End If
            Me.dmy = Nothing
        End Try
    End Sub

    Private Sub frmGETBRIDGE3_FormClosed(sender As Object, e As FormClosedEventArgs)
        Try
            dmy = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnShowIpPortOfProxyForKillSwith_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Switch1_ValueChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        TbFts.Enabled = HskTor.Checked
    End Sub

#End Region

#Region "Stream Debug"

    Private Sub LblRecyclingTruncatingStreamDebug_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        TorManager.DeleteTorDataFolder(meFriendlyName)
    End Sub

#End Region

#Region "Mod password reset"
    Private Sub PicPasswReset_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    Private Sub PicPasswReset_MouseDown(sender As Object, e As MouseEventArgs)
        dna += 1
        If dnb Is Nothing Then
            dnb = New Stopwatch
            dnb.Start()
        End If
        If dnb.Elapsed.TotalMilliseconds > 2000 Then
            dna = 0
        End If
        dnb.Restart()
        If dna > 5 Then
            dna = 0
            If Not dmz Then ' Нет необходимости проверять пароль, когда он уже разблокирован
                If String.CompareOrdinal(InputBox(xConstants.MsgPasswordReset, AppTitle, String.Empty), xConstants.txtResetPasswordCode) <> 0 Then
                    Exit Sub
                End If
            End If
            dmz = Not dmz
            Me.AllowDrop = dmz
        End If
    End Sub

    Private Sub PicPasswReset_MouseMove(sender As Object, e As MouseEventArgs)
        On Error Resume Next

    End Sub

    Private Sub PicPasswReset_MouseUp(sender As Object, e As MouseEventArgs)
        On Error Resume Next

    End Sub

    Private Sub TorProxyOcx_DragDrop(sender As Object, e As DragEventArgs)
        On Error Resume Next
        Dim files() As String = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
        If Not files Is Nothing AndAlso files.Length > 0 Then
            ProcessDroppedFiles(files)
        End If
    End Sub
    Private Sub TorProxyOcx_DragEnter(sender As Object, e As DragEventArgs)
        On Error Resume Next
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TorProxyOcx_DragOver(sender As Object, e As DragEventArgs)
        On Error Resume Next
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ProcessDroppedFiles(paths As String())
        Try
            Dim aSB As New StringBuilder
            aSB.AppendLine(TorCustomBridges.GetBridgeLines)
            For Each thePath As String In paths
                Try
                    If thePath.ToLowerInvariant.EndsWith(xConstants.BridgesExtension) = False Then
                        Continue For
                    End If

                    Dim strConnLinesCurrent As String = ReadBridgeFile(thePath)
                    aSB.AppendLine(strConnLinesCurrent)

                Catch ex As Exception
                End Try
            Next
            TorCustomBridges.AddBridge(TorManager.ArrangeBridgeLines(aSB.ToString))
        Catch ex As Exception
        End Try
    End Sub

    Private Function ReadBridgeFile(filePath As String) As String
        Try
            If Not File.Exists(filePath) Then
                Return String.Empty
            End If
            If filePath.ToLowerInvariant.EndsWith(xConstants.BridgesExtension) = False Then
                Return String.Empty
            End If
            Dim mcontents As Byte() = File.ReadAllBytes(filePath)
            Dim demcontents As Byte() = MM.Kripto.DecryptByteArray(mcontents, xConstants.XhVr, Kripto.SymmetricAlgorithms.RijndaelManagedi)
            Dim decompressedArr As Byte() = GZIPHelperClass.Decompress(demcontents)
            Return Encoding.UTF8.GetString(decompressedArr)
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    Private Sub SendBridgesToServer(forced As Boolean)
        Try
            If dmz Then Exit Sub
            If Me.dnh = False Then
                Exit Sub
            End If
            If Me.dnf Then
                Exit Sub
            End If
            Me.dnf = True
            Dim CurrentBridgesToString As String = TorManager.ArrangeBridgeLines(TorCustomBridges.GetBridgeLines)

            If String.IsNullOrEmpty(CurrentBridgesToString) Then
                Me.dnf = False
                Exit Sub
            End If

            If CurrentBridgesToString.Length < 50 Then
                Me.dnf = False
                Exit Sub
            End If

            Me.dng = GF.GetApplicationRoamingFolder() + xConstants.BridgesSaved
            Dim lastSavedBridges As String = ReadBridgeFile(Me.dng)
            If Not String.IsNullOrEmpty(lastSavedBridges) Then
                If String.Compare(lastSavedBridges, CurrentBridgesToString) = 0 Then
                    Me.dnf = False
                    Exit Sub
                End If
            End If


            Debug.WriteLine(xConstants.DebugCheckingSendBridgesAllowed)

            Dim cfgProtection_SendBridgesLastUsedFriendlyname As String = xConstants.BridgesAllowedMaster
            Dim cfgFriendlyName As String = meFriendlyName
            Dim cfgName As String = xConstants.BridgesAllowedKey

            Dim iLowlimit As Long = 0
            Dim iHighLimit As Long = Long.MaxValue

            Dim currentUtc As Date = Date.UtcNow
            currentUtc = currentUtc.AddDays(-10)
            Dim ticksBegin As Long = GetSetting_Long(cfgProtection_SendBridgesLastUsedFriendlyname, cfgFriendlyName, cfgName, iLowlimit, iHighLimit, currentUtc.Ticks)
            Dim timeSpanBegin As TimeSpan = TimeSpan.FromTicks(ticksBegin)
            currentUtc = Date.UtcNow
            Dim timeSpanEnd As TimeSpan = TimeSpan.FromTicks(currentUtc.Ticks)
            Dim timeSpanDifference As TimeSpan = timeSpanEnd - timeSpanBegin
            If Not forced Then
                If timeSpanDifference.TotalDays < 1 Then
                    Me.dnf = False
                    Exit Sub
                End If
            End If

            Debug.WriteLine(xConstants.DebugSendingBridgesPassedCheck)
            Dim cfgSaveReplace_SendBridgesLastUsedFriendlyname As String = xConstants.BridgesAllowedMaster
            Dim cfgSaveReplaceFriendlyName As String = meFriendlyName
            Dim cfgSaveReplaceName As String = xConstants.BridgesAllowedKey
            currentUtc = Date.UtcNow
            SaveSetting_String(cfgSaveReplace_SendBridgesLastUsedFriendlyname, cfgSaveReplaceFriendlyName, cfgSaveReplaceName, currentUtc.Ticks.ToString)

            Dim acGzipBridges As Byte() = GZIPHelperClass.Compress(Encoding.UTF8.GetBytes(CurrentBridgesToString))
            ' Encrypt the compressed data
            Me.dnc = Kripto.EncryptByteArray(acGzipBridges, xConstants.XhVr, Kripto.SymmetricAlgorithms.RijndaelManagedi)
            ThreadPool.QueueUserWorkItem(AddressOf DoSendBridgesToServer)

        Catch ex As Exception
            Me.dnf = False
        End Try
    End Sub

    Private Sub DoSendBridgesToServer(state As Object)
        Dim localBridgeArray As Byte() = Nothing
        Dim pathSaveHexVariety As String = String.Empty
        Try
            pathSaveHexVariety = Path.Combine(Locations.GetApplicationTempFolder(), String.Format(xConstants.BridgesTargetfilename, GF.RandomHexStringGen(24), xConstants.BridgesExtension))
            Me.dnf = True
            localBridgeArray = Me.dnc

            If localBridgeArray Is Nothing Then
                Exit Sub
            End If

            If localBridgeArray.Length > 1048576 Then
                Exit Sub
            End If

            If localBridgeArray.Length < 10 Then
                Exit Sub
            End If

            File.WriteAllBytes(pathSaveHexVariety, localBridgeArray)
            ' upload file
            Dim cfo As New IO.FileInfo(pathSaveHexVariety)

            Dim acUpload As New CURL.CURLcore
            acUpload.URL = Me.dne

            acUpload.UserAgent = xConstants.MyUseragent
            acUpload.POST(cfo)

            If acUpload.Success Then
                File.WriteAllBytes(Me.dng, localBridgeArray)
            End If
        Catch ex As Exception
        Finally
            GF.DeleteFile(pathSaveHexVariety, True)
            Me.dnf = False
        End Try
    End Sub

    Public Shared Function GetIpAndPortsForKillswitch(ipports As IPandPortsForKillswith, ModeStrict As Boolean) As IP_Port_List
        Dim categoryTotal As New IP_Port_List

        If ipports.IPS_UpstreamProxy.Count > 0 Then
            categoryTotal.IpList.AddRange(ipports.IPS_UpstreamProxy)
            categoryTotal.PortList.AddRange(ipports.Ports_UpstreamProxy)
        ElseIf ipports.IPS_BeforeChaninProxyAll.Count > 0 Then
            Dim IncludeCategoryBeforeChaninProxy As Boolean
            Dim IncludeCategoryBridgeServers As Boolean
            If ModeStrict Then
                If ipports.IPS_BeforeChaninProxy.Count > 0 Then
                    IncludeCategoryBeforeChaninProxy = True
                End If
            End If
            If Not IncludeCategoryBeforeChaninProxy Then
                If ipports.IPS_TorBridges.Count > 0 Then
                    IncludeCategoryBridgeServers = True
                End If
            End If
            If IncludeCategoryBeforeChaninProxy Then
                categoryTotal.IpList.AddRange(ipports.IPS_BeforeChaninProxy)
                categoryTotal.PortList.AddRange(ipports.Ports_BeforeChanin)
            End If
            If IncludeCategoryBridgeServers Then
                categoryTotal.IpList.AddRange(ipports.IPS_BeforeChaninProxyAll)
                categoryTotal.PortList.AddRange(ipports.Ports_BeforeChaninAll)
                categoryTotal.IpList.AddRange(ipports.IPS_TorBridges)
                categoryTotal.PortList.AddRange(ipports.Ports_TorBridges)
            Else
            End If
        ElseIf ipports.IPS_TorBridges.Count > 0 Then
            categoryTotal.IpList.AddRange(ipports.IPS_TorBridges)
            categoryTotal.PortList.AddRange(ipports.Ports_TorBridges)
        End If
        Return categoryTotal
    End Function

#End Region

End Class
