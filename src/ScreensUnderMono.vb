' Under Mono, a screen that hands on to the next screen and disposes itself while it loads makes
' Windows Forms fail just after, when it gives the disposed screen its main menu (the handheld's
' soft-key bar). These screens do that on some paths; for them that failure is passed over, so
' the screen that opened them goes on as it does on the handheld.

Partial Class FChalk
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FHonorCash
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FHonorLot
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FMonth
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FNYVin
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FState
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FUploadNow
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

Partial Class FViolate
    Protected Overrides Sub OnCreateControl()
        Try
            MyBase.OnCreateControl()
        Catch ex As NullReferenceException When IsDisposed
        End Try
    End Sub
End Class

' On the handheld a screen's hidden entry box still takes the keys typed on the screen; under
' Mono a hidden box can't take the focus. These boxes are shown above the top edge of the screen,
' so they take the keys as on the handheld and are still not seen.
Partial Class FRates
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        TextBox2.Top = -TextBox2.Height - 10
        TextBox2.Visible = True
        MyBase.OnLoad(e)
    End Sub
End Class

Partial Class FHonorCash
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        TextBox1.Top = -TextBox1.Height - 10
        TextBox1.Visible = True
        MyBase.OnLoad(e)
    End Sub
End Class
