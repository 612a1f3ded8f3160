' Builds the exit-node settings page of the proxy control and manages its process tree. Loading
' fills cmbExitNodes and the help and watermark text, picking the wording by whether the theme is
' enabled. It then restores the saved choice and the rules text from a file in the roaming folder.
' GeneratingFileLines turns that choice and text into configuration lines. pnlClearOnClose is
' enabled by edits and disabled after loading or saving. dtcTor receives nodes from file dialogs,
' typed names or the current mode, and its enabled state follows the chain-mode and proxy-count
' combos.
Imports System.IO
Imports DevComponents.DotNetBar
Imports System.Timers
Imports System.Security.Permissions
Imports ZalsaNo.MM
Imports System.Management
Imports Microsoft.Win32

Partial Public Class TorProxyOcx
	Inherits MyOcxBase

	''' <summary>
	''' Last folder used by the executable picker. When it is empty the dialog opens in Program
	''' Files, and each picked file moves it to that file's parent folder.
	''' </summary>
	Private sExeLocation As String

	''' <summary>
	''' Under On Error Resume Next a failing step is skipped and the rest still runs. Clearing the
	''' items first keeps repeated calls from duplicating entries. Either branch adds three entries,
	''' and GeneratingFileLines reads position 0 as "no lines", 1 as the predefined list and 2 as
	''' the typed rules.
	''' </summary>
	Private Sub LoadExitNodeSettings()
		On Error Resume Next
		Dim sVerb As String
		sVerb = String.Empty
		cmbExitNodes.Items.Clear()
		If Theme.IsThemeEnabled Then
			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoiceCountryOnly)
			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoicePreDefined)
			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoiceCustom)
			pnlKeywordExitNodes.Text = B.GetString_OcxTorExitNodeCountries
			pnlClearOnClose.Text = B.GetString_OcxTorClearOnClose
			' The label text is markup: the first two lines are coloured with
			' TextMarkup.ColorText, and the parts are joined by the break string.
			sVerb = TextMarkup.ColorText(B.GetString_Verbose_SimpleMode, Color.DarkRed)
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & TextMarkup.ColorText(B.GetString_Verbose_User_Chooses_Country_From_List, Color.DarkRed)
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_ProxyMask_Convert_User_Choise_To_Pre_Selected_ExitNodeList
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_BlockDisallowedCountries
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_AllowRequested
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_EnvForce
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_ExitNodes
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_StrictNodes
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_Summary
			sVerb = sVerb & B.GetString_Verbose_End
			lblVerbose_Keyword_Countries.Text = sVerb
			'Keywords
			Dim sKey As String
			' The watermark shows only while txtTorQuery is empty. Its parts are joined with
			' EnvNewLine, which leaves a trailing newline.
			sKey = B.GetString_Keyword_ExitNodes
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_CountryCode
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_StrictNodes
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Hint1
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Hint2
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Advanced1
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Advanced2
			sKey = sKey & B.EnvNewLine
			txtTorQuery.WatermarkText = sKey
		Else

			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoiceDisAlowedCountriesX)
			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoicePreDefined)
			cmbExitNodes.Items.Add(B.GetString_OcxTorExitNodeChoicePreSelected)
			pnlKeywordExitNodes.Text = B.GetString_OcxTorEasyMode
			pnlClearOnClose.Text = B.GetString_OcxTorClearOnCloseEasy
			sVerb = TextMarkup.ColorText(B.GetString_Verbose_EasyMode, Color.DarkRed)
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & TextMarkup.ColorText(B.GetString_Verbose_User_Chooses_Country_From_Map, Color.DarkRed)
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_ProxyMask_Convert_User_Choise_To_Pre_Selected_ExitNodeList
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_BlockDisallowedCountries_Easy
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_AllowRequested_Easy
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_EnvForce
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_ExitNodes_Easy
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_StrictNodes_Easy
			sVerb = sVerb & B.GetString_VerboseBreak
			sVerb = sVerb & B.GetString_Verbose_Summary_Easy
			sVerb = sVerb & B.GetString_Verbose_End_Easy
			lblVerbose_Keyword_Countries.Text = sVerb
			'Keywords
			Dim sKey As String
			sKey = B.GetString_Keyword_EasyCountries
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_EasyCountryCode
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_StrictNodes
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Hint1
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Hint2
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Easy1
			sKey = sKey & B.EnvNewLine
			sKey = sKey & B.GetString_Keyword_Easy2
			sKey = sKey & B.EnvNewLine
			txtTorQuery.WatermarkText = sKey
		End If

		' The setting key is passed together with 0 and Items.Count - 1, which is 2 after the
		' three adds, so the stored index is read against the combo's current range with 0 as
		' fallback.
		cmbExitNodes.SelectedIndex = ApplicationSettingsManager.GetValue(B.GetString_SettingsDomainGeneric, meFriendlyName, B.GetString_OcxTorExitNodesActionChoice, 0, cmbExitNodes.Items.Count - 1, 0)

		' The file name string is appended directly, with no separator inserted.
		' btnSaveRules_Click builds the same path.
		Dim aPath As String = GF.GetApplicationRoamingFolder()


		aPath = aPath & B.GetString_OcxTorRulesFile
		' A missing rules file leaves the text box as it was.
		If File.Exists(aPath) Then
			txtTorQuery.Text = IO.File.ReadAllText(aPath)
		End If
		'OK settings loaded
		pnlClearOnClose.Enabled = False
	End Sub

	''' <summary>
	''' Returns configuration text for the current choice. Index 0, or -1 with nothing selected,
	''' yields an empty string, and index 1 yields two fixed lines without reading the text box. Any
	''' exception also yields an empty string.
	''' </summary>
	Private Function GeneratingFileLines() As String

		Try
			If cmbExitNodes.SelectedIndex < 1 Then
				Return String.Empty
			End If

			Dim objSB As New Text.StringBuilder
			If cmbExitNodes.SelectedIndex = 1 Then
				'Pre-Defined List - prepare lines
				objSB.AppendLine(B.GetString_OcxTorExitNodeListStrict)
				objSB.AppendLine(B.GetString_OcxTorExitNodeListKeywords)
				Return objSB.ToString
			End If

			Dim sMain As String
			sMain = txtTorQuery.Text
			If String.IsNullOrEmpty(sMain) Then Return String.Empty

			' Splitting on EnvNewLine with CompareMethod.Text; empty and whitespace-only lines are
			' skipped below, so blank lines in the box never produce output.
			Dim aLines() As String = Split(sMain, B.EnvNewLine, , CompareMethod.Text)
			Dim CustomRule As Boolean
			CustomRule = False
			For Each sLine As String In aLines
				If String.IsNullOrEmpty(sLine) Then
					Continue For
				End If

				sLine = sLine.Trim
				If String.IsNullOrEmpty(sLine) Then
					Continue For
				End If

				' Lines starting with the rule prefix (case-sensitive) are copied as they are and
				' do not set CustomRule. Lines whose lowercase form starts with the keyword start
				' are copied and set it. Anything else is treated as a country and formatted
				' through the country-list template. For example, one rule line plus a bare "x"
				' gives the rule line, the formatted "x" line, then the strict line.
				If sLine.StartsWith(B.GetString_OcxTorExitNodeRule) Then
					objSB.AppendLine(sLine)
				ElseIf sLine.ToLowerInvariant.StartsWith(B.GetString_OcxTorExitNodeKeyword_Start) Then
					CustomRule = True
					objSB.AppendLine(sLine)
				Else
					CustomRule = True
					objSB.AppendFormat(B.GetString_OcxTorExitNodeCountryList, sLine).AppendLine()
				End If
			Next

			'final
			If CustomRule Then
				' The strict line is added once at the end, and only if a keyword or country line
				' was seen. Text made only of rule-prefixed lines gets none.
				objSB.AppendLine(B.GetString_OcxTorExitNodeListStrict)
			End If
			Return objSB.ToString
		Catch ex As Exception
			'no chat needed
		End Try
		' Reached only when the Try block threw.
		Return String.Empty
	End Function

	''' <summary>
	''' Writes the text box to the file LoadExitNodeSettings reads, with Nothing written as an empty
	''' file. pnlClearOnClose is disabled only after the write succeeds, and a failure is shown in a
	''' notification instead.
	''' </summary>
	Private Sub btnSaveRules_Click(sender As Object, e As EventArgs)
		Dim sPath As String
		Try
			sPath = GF.GetApplicationRoamingFolder() & B.GetString_OcxTorRulesFile
			Dim sContent As String
			sContent = txtTorQuery.Text
			If String.IsNullOrEmpty(sContent) Then sContent = String.Empty

			IO.File.WriteAllText(sPath, sContent)
			pnlClearOnClose.Enabled = False
		Catch ex As Exception
			Global.A.d.ShowError(ex, True, 10, LocationNew.BotomRight)
		End Try
	End Sub

	''' <summary>
	''' Each edit re-enables pnlClearOnClose, which loading and saving turn off again.
	''' </summary>
	Private Sub txtQuery_TextChanged(sender As Object, e As EventArgs)
		On Error Resume Next
		pnlClearOnClose.Enabled = True
	End Sub

	''' <summary>
	''' Focus moves to the rules box for index 2 only once isMeLoaded is set.
	''' </summary>
	Private Sub cmbExitNodes_SelectedIndexChanged(sender As Object, e As EventArgs)
		On Error Resume Next
		If isMeLoaded Then
			If cmbExitNodes.SelectedIndex = 2 Then
				txtTorQuery.Focus()
			End If
		End If
	End Sub

	Private Sub cmbExitNodes_SelectedIndexChanged_1(sender As Object, e As EventArgs)
		EnableButtons()
	End Sub

	''' <summary>
	''' Refreshes both the tree or generate state and the connect button.
	''' </summary>
	Private Sub lblMyMOney_SelectedIndexChanged(sender As Object, e As EventArgs)
		On Error Resume Next
		EnableButtons()
		EnableConnectButton()
	End Sub

	''' <summary>
	''' The tree is enabled only when chain mode is index 0 and the proxy-count index is above 0.
	''' For example, chain mode 1 disables it whatever count is chosen.
	''' </summary>
	Private Sub EnableButtons()
		On Error Resume Next

		pnlApplications.Enabled = cmbChainMode.SelectedIndex = 0

		cmdGenerate_PackageProxies.Enabled = cmbHowManyProxies.SelectedIndex > 0
		If pnlApplications.Enabled AndAlso cmdGenerate_PackageProxies.Enabled Then
			dtcTor.Enabled = True

		Else
			dtcTor.Enabled = False
		End If
	End Sub

	''' <summary>
	''' MultipleTor returns at once. ChainTor away from the hub adds nodes and returns without
	''' starting the tree. SingleTor, ChainTor at the hub (a case-insensitive name match) and any
	''' other value fall through to start the tree and hook AfterCheck.
	''' </summary>
	Private Sub Enable_ProxyHub_Or_ProxyChain()
		On Error Resume Next
		If TorMode = TorModes.SingleTor Then
			'Just update the process tree
		ElseIf TorMode = TorModes.MultipleTor Then
			'No need to do anything . everything done internally
			Exit Sub
		ElseIf TorMode = TorModes.ChainTor Then
			'This is where is depends
			If String.Compare(meFriendlyName, B.GetString_Feature_001, True) = 0 Then
				'We are at Proxy hub - start the process tree below
			Else
				'We are at some place there user chooses the next right

				If GF.isDebug Then
					'===========================================
					'Example of adding a node to a located proxychain
					'===========================================
					Dim aProxyHolder As New ProcessTree.ProcessHolder
					' The debug branch adds two sample nodes built on the same holder instance,
					' changing its path and name between the AddNode calls.
					aProxyHolder.path = IO.Path.Combine(GF.ApplicationStartupPath, B.GetString_Path_TorProxy)
					aProxyHolder.FromUser = True
					aProxyHolder.img = NativeMethods.GetIcon(aProxyHolder.path, True).ToBitmap
					aProxyHolder.ProcessName = B.GetString_Executable_ProxyMaskEasyMode
					dtcTor.AddNode(aProxyHolder, True, True)
					'===========================================
					'Example 2 of adding another node to a located proxychain - in this case a predefined one
					'===========================================
					aProxyHolder.path = IO.Path.Combine(GF.ApplicationStartupPath, B.GetString_Configurations_ProxyMask_Predefined_Configs)
					aProxyHolder.FromUser = True
					aProxyHolder.ProcessName = B.GetString_File_TorProxyLites
					dtcTor.AddNode(aProxyHolder, True, True)
				Else
					Dim aProxyHolder As New ProcessTree.ProcessHolder
					' Outside debug, the running executable itself is added as the next node,
					' named after the current process.
					aProxyHolder.path = GF.ApplicationExecutablePath
					aProxyHolder.FromUser = True
					aProxyHolder.img = NativeMethods.GetIcon(aProxyHolder.path, True).ToBitmap
					aProxyHolder.ProcessName = Process.GetCurrentProcess.ProcessName
					dtcTor.AddNode(aProxyHolder, True, True)
				End If
				Exit Sub
			End If

		End If
		' The tree is started before AfterCheck is hooked, then the enabled states are recomputed.
		dtcTor.Start()
		AddHandler dtcTor.AfterCheck, AddressOf OnProcessTreeAfterCheck
		EnableButtons()
	End Sub

	''' <summary>
	''' Each check change in the tree re-evaluates the connect button.
	''' </summary>
	Private Sub OnProcessTreeAfterCheck(sender As Object, e As ProcessTree.ProcessHolder)
		EnableConnectButton()
	End Sub

	''' <summary>
	''' Each picked file becomes a user node. If the icon cannot be read, the node is still added
	''' without one. A process-name lookup error is rethrown, which ends the loop and skips the
	''' remaining files. A node whose name comes back empty is not added.
	''' </summary>
	Private Sub lnkAddExe_Click(sender As Object, e As EventArgs)
		Try
			If String.IsNullOrEmpty(sExeLocation) Then
				sExeLocation = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
			End If
			Using aFile As New OpenFileDialog With {
				.InitialDirectory = sExeLocation,
				.Title = btnAddExe.Tooltip,
				.CheckFileExists = True,
				.CheckPathExists = True,
				.DefaultExt = B.GetString_Extension_Exe,
				.Filter = B.GetString_FileOpen_ExeFilter,
				.FilterIndex = 2,
				.Multiselect = True,
				.RestoreDirectory = False,
				.ReadOnlyChecked = False,
				.ShowReadOnly = False
				}
				Dim aRez As DialogResult
				aRez = aFile.ShowDialog
				If aRez = Windows.Forms.DialogResult.OK Then
					For Each sFile As String In aFile.FileNames
					Dim aProxyHolder As New ProcessTree.ProcessHolder
					aProxyHolder.path = sFile

					aProxyHolder.FromUser = True
					Try
						aProxyHolder.img = NativeMethods.GetIcon(aProxyHolder.path, True).ToBitmap

					Catch ex As Exception
					End Try
					' Updated per file, so after a multi-select the last file's folder is used
					' next time.
					sExeLocation = GF.GetParentDirectoryFromPath(aProxyHolder.path)
					Dim ex1 As Exception = Nothing
					aProxyHolder.ProcessName = ProcessH.GetProcessName(aProxyHolder.path, ex1)
					If ex1 IsNot Nothing Then Throw ex1
					If Not String.IsNullOrEmpty(aProxyHolder.ProcessName) Then
						dtcTor.AddNode(aProxyHolder, True, True)
					End If
					Next


				End If
			End Using
		Catch ex As Exception

			Global.A.d.ShowError(ex, True, 10, LocationNew.BotomRight)
		End Try
	End Sub

	''' <summary>
	''' Adds a node with no path or icon, named by what the user types. The prompt wording depends
	''' on the theme, and cancelling or empty input adds nothing.
	''' </summary>
	Private Sub lnkNotListed_Click(sender As Object, e As EventArgs)
		Try
			Dim aProxyHolder As New ProcessTree.ProcessHolder
			aProxyHolder.path = String.Empty
			aProxyHolder.img = Nothing
			aProxyHolder.FromUser = True
			If Theme.IsThemeEnabled Then
				aProxyHolder.ProcessName = InputBox(B.GetString_OcxTorNodeAddAdvanced, String.Empty, String.Empty)
			Else
				aProxyHolder.ProcessName = InputBox(B.GetString_OcxTorNodeAddSimplied, String.Empty, String.Empty)
			End If

			If Not String.IsNullOrEmpty(aProxyHolder.ProcessName) Then
				dtcTor.AddNode(aProxyHolder, True, True)
			End If

		Catch ex As Exception
			Global.A.d.ShowError(ex, True, 10, LocationNew.BotomRight)
		End Try
	End Sub

	''' <summary>
	''' Holds a relay's nickname and country as plain strings.
	''' </summary>
	Private Class OnionRelayOcx
		Public Nickname As String
		Public Country As String
	End Class
	''' <summary>
	''' IP strings and integer ports kept as two separate lists.
	''' </summary>
	Public Class IP_Port_List
		Public IpList As New List(Of String)
		Public PortList As New List(Of Integer)
	End Class
	''' <summary>
	''' IP and port lists grouped by source: upstream proxy, before the chain (a subset and all),
	''' and bridges.
	''' </summary>
	Public Class IPandPortsForKillswith
		Public IPS_UpstreamProxy As New List(Of String)
		Public IPS_BeforeChaninProxy As New List(Of String)
		Public IPS_BeforeChaninProxyAll As New List(Of String)
		Public IPS_TorBridges As New List(Of String)
		Public Ports_UpstreamProxy As New List(Of Integer)
		Public Ports_BeforeChanin As New List(Of Integer)
		Public Ports_BeforeChaninAll As New List(Of Integer)
		Public Ports_TorBridges As New List(Of Integer)
	End Class

	''' <summary>
	''' Compared against TorMode in Enable_ProxyHub_Or_ProxyChain to choose how the tree is filled.
	''' </summary>
	Public Enum TorModes As Integer
		SingleTor = 0
		MultipleTor = 1
		ChainTor = 2
	End Enum
End Class
