Partial Public Class ComboTreeX
    ''' <summary>The drop-down tree that holds the entries.</summary>
    Public ReadOnly Property DropDownList As DevComponents.DotNetBar.Controls.ComboTree
        Get
            Return ComboTree1
        End Get
    End Property
End Class
