Partial Class ProcessTree
    Partial Public Class ProcessHolder
        ''' <summary>The running process the row was made from (not saved).</summary>
        <Xml.Serialization.XmlIgnore>
        Public P As Process
        ''' <summary>Same as path.</summary>
        <Xml.Serialization.XmlIgnore>
        Public Property ExePath As String
            Get
                Return Me.path
            End Get
            Set(value As String)
                Me.path = value
            End Set
        End Property
        ''' <summary>Same as img.</summary>
        <Xml.Serialization.XmlIgnore>
        Public Property Icon As Image
            Get
                Return Me.img
            End Get
            Set(value As Image)
                Me.img = value
            End Set
        End Property
    End Class
End Class
