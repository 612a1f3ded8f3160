''' <summary>
''' Looks up a flag image in ImageList1 by the lowercased country code joined to a fixed suffix, and
''' falls back to a default image, or to Nothing when the caller asks for it.
''' FillComboBoxExWithCountries adds one combo item per country from GetUniqueCountries, each with
''' its flag from GetFlag.
''' </summary>
Public Class FlagsOcx


    Public Function GetFlag(twoLetterCountryCode As String, Optional ReturnNothing4UnknownCountries As Boolean = False) As System.Drawing.Image
        Try
            ' A null or empty code, a missing image or any exception here skips straight to the
            ' fallback below.
            If Not String.IsNullOrEmpty(twoLetterCountryCode) Then
                Dim cUpper As String = twoLetterCountryCode.ToLower

                Dim oImg As Image = Me.ImageList1.Images(cUpper & ben.Nu)

                If Not oImg Is Nothing Then
                    Return oImg
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            If Not ReturnNothing4UnknownCountries Then
                Return Me.ImageList1.Images(ben.aAY)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Public Sub FillComboBoxExWithCountries(ByRef ComboBoxEx_ As DevComponents.DotNetBar.Controls.ComboBoxEx)
        For Each RegionInfoD_ In ZalsaNo.MM.GF.GetUniqueCountries()

            Dim oComboItem_ As New DevComponents.Editors.ComboItem
            ' The blank leading item is added only when the combo starts with no items, so an
            ' already filled combo gets none, and so does an empty country list.
            If ComboBoxEx_.Items.Count < 1 Then
                Dim oEmptyItem_ As New DevComponents.Editors.ComboItem
                oEmptyItem_.Text = ben.an
                oEmptyItem_.Image = Nothing
                ComboBoxEx_.Items.Add(oEmptyItem_)
            End If
            oComboItem_.Text = RegionInfoD_.DisplayName
            oComboItem_.Image = Me.GetFlag(RegionInfoD_.Name)

            ComboBoxEx_.Items.Add(oComboItem_)

        Next
    End Sub

End Class
