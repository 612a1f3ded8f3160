Namespace MM.Updater

    ''' <summary>
    ''' Serializable description of an available product release, with localized WhatIsNew and
    ''' HomePage entries held as DataHolder lists.
    ''' </summary>
    <Serializable()> _
    Public Class ProductInfo

        Public Product_Name As String
        Public Version As String
        Public UpdatedDate As String
        Public Download_URL As String
        Public Product_Updatemode As Integer
        Public WhatIsNew As List(Of DataHolder)
        Public HomePage As List(Of DataHolder)

        Public MinOSversion As String
        Public MaxOSversion As String
        Public OSName As String


        ''' <summary>
        ''' Parses both strings with System.Version. A positive result means this release is newer,
        ''' for example "2.1" against "2.0.5" gives 1. A parse failure or Nothing gives 0, the same
        ''' as equal.
        ''' </summary>
        Public Function CompareTo(ByVal ver As String) As Integer

            Try

                Dim newVer As New Version(Version)

                Dim myver As New Version(ver)

                Return newVer.CompareTo(myver)
            Catch ex As Exception

                Return 0

            End Try

        End Function
        ''' <summary>
        ''' Same comparison against another ProductInfo. A Nothing pr or an unparsable version is
        ''' caught and gives 0.
        ''' </summary>
        Public Function CompareTo(ByVal pr As ProductInfo) As Integer

            Try
                Dim newVer As New Version(Version)

                Dim myver As New Version(pr.Version)

                Return newVer.CompareTo(myver)
            Catch ex As Exception

                Return 0
            End Try


        End Function
    End Class
    ''' <summary>
    ''' Pairs a language tag with its text for the localized lists in ProductInfo.
    ''' </summary>
    <Serializable()> _
    Public Class DataHolder


        Public Lang As String

        Public Data As String


    End Class
End Namespace
