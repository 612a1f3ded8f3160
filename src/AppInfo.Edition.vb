Partial Public Class AppInfo
    ''' <summary>The edition is the one module A.H runs as (A.H.CurrentProduct).</summary>
    Public Shared ReadOnly Property Edition As frmKayit.ProductType
        Get
            Return Global.A.H.CurrentProduct
        End Get
    End Property
    Public Shared ReadOnly Property ProductType As frmKayit.ProductType
        Get
            Return Edition
        End Get
    End Property
End Class
