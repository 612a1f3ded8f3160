''' <summary>
''' Base of TorProxyOcx and ProxyTesterOcx. Once the control is loaded inside a form, the form's
''' FormClosing and FormClosed go to the two overridables, MeLoad runs once, and isMeLoaded turns
''' True after it. An override of ParentForm_FormClosing can cancel the close through e.Cancel.
''' </summary>
Public Class MyOcxBase
    Inherits UserControl

    Private _isMeLoaded As Boolean
    Private hookedForm As Form

    ''' <summary>
    ''' False until MeLoad has returned; handlers read it to skip work while the control loads.
    ''' </summary>
    Public ReadOnly Property isMeLoaded As Boolean
        Get
            Return _isMeLoaded
        End Get
    End Property

    Public Overridable Sub MeLoad()
    End Sub

    Public Overridable Sub ParentForm_FormClosing(sender As Object, e As FormClosingEventArgs)
    End Sub

    Public Overridable Sub ParentForm_FormClosed(sender As Object, e As FormClosedEventArgs)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        HookParentForm()
    End Sub

    ''' <summary>
    ''' A control loaded before it was placed on a form is hooked when it reaches one.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        If Created Then HookParentForm()
    End Sub

    Private Sub HookParentForm()
        ' Set before MeLoad, so a MeLoad that throws is not run (or hooked) a second time.
        If hookedForm IsNot Nothing OrElse DesignMode OrElse ParentForm Is Nothing Then Return
        hookedForm = ParentForm
        AddHandler hookedForm.FormClosing, AddressOf ParentForm_FormClosing
        AddHandler hookedForm.FormClosed, AddressOf ParentForm_FormClosed
        MeLoad()
        _isMeLoaded = True
    End Sub

End Class
