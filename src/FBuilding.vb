Public Class FBuilding

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so the list is built once, after the form has painted.
        Timer1.Enabled = False
        Me.Refresh()
        ' Sets long slots 9 and 12 (spaces and first space) and writes the day's list in slot 257
        ' when it is not there yet.
        ExpandHonorList(GetCharVal(SaveHBoxCodeVal))
        If GetCharVal(TakeHBoxPhoto) = "YES" Then
            HBoxPhotosForm = Nothing
            If HBoxPhotosForm Is Nothing Then
                HBoxPhotosForm = New FHBoxPhotos
                HBoxPhotosForm.Show()
            End If
        Else
            HonorCashForm = Nothing
            If HonorCashForm Is Nothing Then
                HonorCashForm = New FHonorCash
                HonorCashForm.Show()
            End If
        End If
        Me.Dispose()
    End Sub
End Class
