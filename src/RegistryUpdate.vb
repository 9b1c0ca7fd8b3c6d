' Adjusts input-method settings in the registry by opening four keys for writing, comparing named
' values with target settings, writing only the ones that need changing, and closing each key. A
' key that cannot be opened returns Nothing and is skipped.
Imports Microsoft.Win32
Imports Microsoft.WindowsMobile.Status

Module RegistryUpdate

    Public Sub UpdateRegistry()
        Dim RegKey As RegistryKey
        Dim RegKey2 As RegistryKey
        Dim Nombre As String = ""
        Dim Word0 As Integer = 0
        'Regedit
        RegKey = Registry.LocalMachine.OpenSubKey("Software\Tegic\eT9", True)
        If Not Object.Equals(RegKey, Nothing) Then
            ' GetValue returns Nothing for a missing value, which converts to 0 here, so a missing
            ' value is treated as already off and is not created.
            Word0 = RegKey.GetValue("XT9SupportMSSip")
            If Word0 <> 0 Then
                RegKey.SetValue("XT9SupportMSSip", 0)
            End If

            Word0 = RegKey.GetValue("WordCompletion")
            If Word0 <> 0 Then
                RegKey.SetValue("WordCompletion", 0)
            End If
            RegKey.Close()
        End If
        RegKey = Registry.LocalMachine.OpenSubKey("Security\Policies\Policies", True)
        If Not Object.Equals(RegKey, Nothing) Then
            Word0 = RegKey.GetValue("0000101a")
            ' Unlike the other checks, only 0 (including a missing value) is replaced with 1,
            ' while a value such as 2 stays 2.
            If Word0 = 0 Then
                RegKey.SetValue("0000101a", 1)
            End If
            RegKey.Close()
        End If


        RegKey = Registry.CurrentUser.OpenSubKey("ControlPanel\Sip", True)
        If Not Object.Equals(RegKey, Nothing) Then
            Word0 = RegKey.GetValue("SuggAutoCorr")
            If Word0 <> 0 Then
                RegKey.SetValue("SuggAutoCorr", 0)
            End If

            Word0 = RegKey.GetValue("SuggWords")
            If Word0 <> 0 Then
                RegKey.SetValue("SuggWords", 0)
            End If
            RegKey.Close()
        End If

        RegKey2 = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\Layouts\e0010409", True)
        If Not Object.Equals(RegKey2, Nothing) Then

            Nombre = RegKey2.GetValue("Ime File")
            ' Matching is by exact string equality, so a missing value or any other path leaves
            ' the entry untouched.
            If Nombre = "\windows\eT9ime.dll" Then
                RegKey2.SetValue("Ime File", "compime.dll")
            End If

            Nombre = RegKey2.GetValue("Layout Text")
            If Nombre = "eT9 IME" Then
                RegKey2.SetValue("Layout Text", "COMP IME")
            End If
            RegKey2.Close()

        End If

    End Sub

End Module
