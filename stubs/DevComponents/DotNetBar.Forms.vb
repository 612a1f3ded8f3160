' Stands in for the DevComponents DotNetBar library: forms, alert balloon, tooltips, task dialog, message box, style manager and validators.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar
    Public Class Office2007Form
        Inherits Form
    End Class

    ''' <summary>A borderless alert window: Show(False) shows it without taking focus; with AutoClose it closes after AutoCloseTimeOut seconds.</summary>
    Public Class Balloon
        Inherits Form
        Private _noFocus As Boolean
        Private WithEvents CloseTimer As New Timer
        Public Property AlertAnimation As eAlertAnimation
        Public Property AlertAnimationDuration As Integer
        Public Property AutoClose As Boolean
        Public Property AutoCloseTimeOut As Integer
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public Property CaptionFont As Font
        Public Property ShowCloseButton As Boolean = True
        Public Property Style As eBallonStyle
        Public Sub New()
            FormBorderStyle = FormBorderStyle.None : ShowInTaskbar = False : StartPosition = FormStartPosition.Manual
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return _noFocus
            End Get
        End Property
        Public Overloads Sub Show(focusOnShow As Boolean)
            _noFocus = Not focusOnShow
            Show()
        End Sub
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            If AutoClose AndAlso AutoCloseTimeOut > 0 Then CloseTimer.Interval = AutoCloseTimeOut * 1000 : CloseTimer.Start()
        End Sub
        Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
            CloseTimer.Stop() : Close()
        End Sub
        Private ReadOnly Property CloseRect As Rectangle
            Get
                Return New Rectangle(Width - 18, 4, 14, 14)
            End Get
        End Property
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim r = ClientRectangle
            If r.Width > 0 AndAlso r.Height > 0 AndAlso Not BackColor2.IsEmpty Then
                Using b As New Drawing2D.LinearGradientBrush(r, BackColor, BackColor2, 90.0F)
                    e.Graphics.FillRectangle(b, r)
                End Using
            End If
            Using p As New Pen(If(BorderColor.IsEmpty, SystemColors.ControlDark, BorderColor))
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
                If ShowCloseButton Then
                    e.Graphics.DrawLine(p, CloseRect.Left + 3, CloseRect.Top + 3, CloseRect.Right - 3, CloseRect.Bottom - 3)
                    e.Graphics.DrawLine(p, CloseRect.Right - 3, CloseRect.Top + 3, CloseRect.Left + 3, CloseRect.Bottom - 3)
                End If
            End Using
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            If ShowCloseButton AndAlso CloseRect.Contains(e.Location) Then Close()
            MyBase.OnMouseClick(e)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then CloseTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SuperTooltipInfo
        Public Property HeaderText As String = ""
        Public Property BodyText As String = ""
        Public Property FooterText As String = ""
        Public Property BodyImage As Image
        Public Property FooterImage As Image
        Public Property CustomSize As Size
    End Class

    ''' <summary>Attaches tooltips (header, body and footer text) to controls; it lives as long as the component.</summary>
    Public Class SuperTooltip
        Inherits Component
        Private ReadOnly Tip As New ToolTip, Infos As New Dictionary(Of Object, SuperTooltipInfo)
        Public Event MarkupLinkClick As MarkupLinkClickEventHandler
        Public Property DelayTooltipHideDuration As Integer
        Public Property HoverDelayMultiplier As Integer = 1
        Public Property LicenseKey As String
        Public Property ShowTooltipImmediately As Boolean
        Public Property TooltipDuration As Integer
        ''' <summary>The tooltip text shown for a control without its own SuperTooltipInfo.</summary>
        Public Property Tooltip As String
        Public Function GetSuperTooltip(c As Object) As SuperTooltipInfo
            Dim i As SuperTooltipInfo = Nothing
            Infos.TryGetValue(c, i)
            Return i
        End Function
        Public Sub SetSuperTooltip(c As Object, info As SuperTooltipInfo)
            If info Is Nothing Then Infos.Remove(c) Else Infos(c) = info
            Dim ctl = TryCast(c, Control)
            If ctl Is Nothing Then Return
            Tip.InitialDelay = If(ShowTooltipImmediately, 0, 500 * Math.Max(HoverDelayMultiplier, 1))
            If TooltipDuration > 0 Then Tip.AutoPopDelay = TooltipDuration * 1000
            Tip.SetToolTip(ctl, If(info Is Nothing, Nothing, String.Join(vbLf, {info.HeaderText, info.BodyText, info.FooterText}.Where(Function(s) Not String.IsNullOrEmpty(s)).Select(AddressOf ItemMenu.Plain))))
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A command; TaskDialog shows it as its check box and writes Checked back.</summary>
    Public Class Command
        Inherits Component
        Public Property Text As String = ""
        Public Property Checked As Boolean
    End Class

    Public Class TaskDialogInfo
        Public Property Title As String
        Public Property Header As String
        Public Property Text As String
        Public Property FooterText As String
        Public Property Icon As eTaskDialogIcon
        Public Property Buttons As eTaskDialogButton
        Public Property DialogColor As eTaskDialogBackgroundColor
        Public Property CheckBoxCommand As Command
        Public Sub New(title As String, icon As eTaskDialogIcon, header As String, text As String, buttons As eTaskDialogButton, color As eTaskDialogBackgroundColor, radioButtons As Command(), commandButtons As Command(), checkBoxCommand As Command, footerText As String, footerImage As Image)
            Me.Title = title : Me.Icon = icon : Me.Header = header : Me.Text = text : Me.Buttons = buttons : DialogColor = color
            Me.CheckBoxCommand = checkBoxCommand : Me.FooterText = footerText
        End Sub
    End Class

    ''' <summary>A modal dialog with a header, markup text, an optional check box and the chosen buttons.</summary>
    Public NotInheritable Class TaskDialog
        Public Shared Function Show(owner As IWin32Window, info As TaskDialogInfo) As eTaskDialogResult
            Dim result = eTaskDialogResult.None
            Using f As New Form With {.Text = info.Title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False,
                                      .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                      .BackColor = If(info.DialogColor = eTaskDialogBackgroundColor.Default, SystemColors.Window, Color.AliceBlue)}
                Dim p As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12), .Dock = DockStyle.Fill}
                f.Controls.Add(p)
                If Not String.IsNullOrEmpty(info.Header) Then p.Controls.Add(New LabelX With {.Text = "<b>" & info.Header & "</b>", .AutoSize = True, .MaximumSize = New Size(480, 0)})
                p.Controls.Add(New LabelX With {.Text = info.Text, .WordWrap = True, .AutoSize = True, .MaximumSize = New Size(480, 0)})
                Dim chk As CheckBox = Nothing
                If info.CheckBoxCommand IsNot Nothing Then
                    chk = New CheckBox With {.Text = ItemMenu.Plain(info.CheckBoxCommand.Text), .Checked = info.CheckBoxCommand.Checked, .AutoSize = True}
                    p.Controls.Add(chk)
                End If
                Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
                For Each b In {eTaskDialogButton.Ok, eTaskDialogButton.Yes, eTaskDialogButton.No}
                    If (info.Buttons And b) = 0 Then Continue For
                    Dim r = CType([Enum].Parse(GetType(eTaskDialogResult), b.ToString), eTaskDialogResult)
                    Dim btn As New Button With {.Text = b.ToString}
                    AddHandler btn.Click, Sub()
                                              result = r : f.Close()
                                          End Sub
                    buttons.Controls.Add(btn)
                Next
                p.Controls.Add(buttons)
                If Not String.IsNullOrEmpty(info.FooterText) Then p.Controls.Add(New LabelX With {.Text = info.FooterText, .AutoSize = True, .MaximumSize = New Size(480, 0)})
                f.ShowDialog(owner)
                If chk IsNot Nothing Then info.CheckBoxCommand.Checked = chk.Checked
            End Using
            Return result
        End Function
    End Class

    Public NotInheritable Class MessageBoxEx
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class

    ''' <summary>The application-wide skin; setting Style keeps the one before in PreviousStyle.</summary>
    Public Class StyleManager
        Inherits Component
        Private Shared _style As eStyle
        Public Shared Property PreviousStyle As eStyle
        Public Shared Property ColorTint As Color
        Public Shared Property MetroColorGeneratorParameters As Metro.ColorTables.MetroColorGeneratorParameters
        Public Shared Property Style As eStyle
            Get
                Return _style
            End Get
            Set(value As eStyle)
                PreviousStyle = _style : _style = value
            End Set
        End Property
        Public Shared Sub ChangeStyle(s As eStyle, tint As Color)
            Style = s : ColorTint = tint
        End Sub
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables
    Public Structure MetroColorGeneratorParameters
        Public CanvasColor As Color, BaseColor As Color
        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor : Me.BaseColor = baseColor
        End Sub
    End Structure
End Namespace

Namespace DevComponents.DotNetBar.Validator
    ''' <summary>A validation rule; the project only configures it.</summary>
    Public Class ValidatorBase
        Inherits Component
        Public Property ErrorMessage As String
        Public Property HighlightColor As eHighlightColor
    End Class
    Public Class CustomValidator
        Inherits ValidatorBase
    End Class
    Public Class RegularExpressionValidator
        Inherits ValidatorBase
        Public Property ValidationExpression As String
    End Class
End Namespace
