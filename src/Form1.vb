Public Class Form1

    ''' <summary>
    ''' The start-up work runs on the first tick and the form hides itself on the next one. It
    ''' stays alive hidden for the whole run (every other screen disposes itself), so the program
    ''' ends only when this form closes.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If F1 Is Me Then
            Me.Hide()
        Else
            StartUp()
            Timer1.Enabled = True
        End If
    End Sub

    Friend Sub StartUp()
        F1 = Me
        ReadCustomLayout()
        GetPhoneModel()
        GetPhoneNumber()
        UpdateRegistry()
        ForceOnBlueTooth()

        Dim DordaliaData As sDordaliaJ
        DordaliaData.WholeLine = SearchData.GetRecordNumberNoLength("\dordalia\DORDALIA.J", 1)
        StoreCharVal(PrintUnitNumber, DordaliaData.UnitNumber)
        StoreCharVal(VersionNumberVal, System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString)

        UnitNumberForm = Nothing
        If UnitNumberForm Is Nothing Then
            UnitNumberForm = New FUnitNumber
            UnitNumberForm.Show()
        End If
    End Sub
End Class
