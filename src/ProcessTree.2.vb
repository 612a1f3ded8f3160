Partial Class ProcessTree
    Partial Public Class ProcessHolder
        ''' <summary>The running process the row was made from (not saved).</summary>
        <Xml.Serialization.XmlIgnore>
        Public P As Process
        ''' <summary>Same as path.</summary>
        <Xml.Serialization.XmlIgnore>
        Public Property ExePath As String
            Get
                Return path
            End Get
            Set(value As String)
                path = value
            End Set
        End Property
        ''' <summary>Same as img.</summary>
        <Xml.Serialization.XmlIgnore>
        Public Property Icon As Image
            Get
                Return img
            End Get
            Set(value As Image)
                img = value
            End Set
        End Property
    End Class
End Class
