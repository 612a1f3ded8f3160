Imports Microsoft.Win32

Namespace MM.Updater
    ''' <summary>
    ''' Adds a "check for updates" item to a DotNetBar or WinForms drop-down menu and starts the
    ''' automatic update check.
    ''' </summary>
    Public Class UpdateMenu


        ''' <summary>
        ''' On Error Resume Next skips any failing statement. Roots of other types add no item, but
        ''' initAutoUpdates is still called. A Nothing root returns before it.
        ''' </summary>
        Public Shared Sub AddCheck4UpdatesMenu(ByVal owner As IWin32Window, ByVal subMenuRoot As Object)
            On Error Resume Next
            iwd = owner
            If (subMenuRoot Is Nothing) Then Return
            If TypeOf subMenuRoot Is DevComponents.DotNetBar.ButtonX Then

                Dim rootMenu As DevComponents.DotNetBar.ButtonX = TryCast(subMenuRoot, DevComponents.DotNetBar.ButtonX)
                Dim menu As New DevComponents.DotNetBar.ButtonItem

                ' The item's Name is set to the str_AutoUpdate resource because menuclick matches
                ' on that Name.
                menu.Name = My.Resources.str_AutoUpdate
                menu.BeginGroup = True
                ' The waiting text is shown when A.f.A() returns True. In this branch the text is
                ' passed through A.e.a.
                If (A.f.A()) Then
                    menu.Text = A.e.a("Update is currently checking for updates, please wait...")
                Else
                    menu.Text = A.e.a("Check for updates...")
                End If
                AddHandler menu.Click, AddressOf menuclick
                rootMenu.SubItems.Add(menu)


            Else

                If TypeOf subMenuRoot Is ToolStripDropDownButton Then
                    Dim ToolStripDropDownButtonRoot As ToolStripDropDownButton = TryCast(subMenuRoot, ToolStripDropDownButton)
                    Dim menu As New ToolStripMenuItem


                    menu.ImageScaling = ToolStripItemImageScaling.None
                    menu.TextImageRelation = TextImageRelation.ImageBeforeText
                    menu.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

                    menu.Name = My.Resources.str_AutoUpdate



                    If (A.f.A()) Then
                        menu.Text = "Update is currently checking for updates, please wait..."

                    Else
                        menu.Text = "Check for updates..."

                    End If

                    AddHandler menu.Click, AddressOf menuclick
                    ToolStripDropDownButtonRoot.DropDownItems.Add(menu)
                End If


            End If
            UpdateChecker.initAutoUpdates(iwd, A.H.cor, GF.GetApplicationVersion())
        End Sub
        ''' <summary>
        ''' Owner window stored by AddCheck4UpdatesMenu and reused by menuclick for the manual
        ''' check.
        ''' </summary>
        Private Shared iwd As IWin32Window
        ''' <summary>
        ''' Identifies the clicked item by its Name, then runs a manual check with a new
        ''' UpdateChecker. Unknown senders leave the name empty and return. Every exception is
        ''' swallowed.
        ''' </summary>
        Private Shared Sub menuclick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim textClicked As String = String.Empty
                If TypeOf sender Is DevComponents.DotNetBar.ButtonItem Then

                    Dim menu As DevComponents.DotNetBar.ButtonItem = TryCast(sender, DevComponents.DotNetBar.ButtonItem)
                    If menu Is Nothing Then Return
                    textClicked = menu.Name

                ElseIf TypeOf sender Is ToolStripMenuItem Then

                    Dim menu As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
                    If menu Is Nothing Then Return
                    textClicked = menu.Name

                End If


                If textClicked <> My.Resources.str_AutoUpdate Then Return

                Dim uc As New UpdateChecker(iwd, A.H.cor, GF.GetApplicationVersion())
                uc.Check4UpdateManuel()


            Catch ex As Exception

            End Try

        End Sub


    End Class
End Namespace
