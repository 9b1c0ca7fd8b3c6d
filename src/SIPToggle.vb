''' <summary>
''' Shows or hides the Windows CE soft input panel through SipShowIM, but ShowKeyboard skips showing
''' it when the HideKeyboardVal setting reads "YES".
''' </summary>
Module SIPToggle
  Class Sip

    Public Enum SIPStatus
      SIPF_OFF = 0
      SIPF_ON = 1
    End Enum
    Public Declare Function SipShowIM Lib "CoreDll.dll" ( _
    ByVal i As SIPStatus) As Integer

    Public Sub SIPShow()
      Call SIPToggle.Sip.SipShowIM(SIPStatus.SIPF_ON)
    End Sub
    Public Sub SIPHide()
      Call SIPToggle.Sip.SipShowIM(SIPStatus.SIPF_OFF)
    End Sub
  End Class

  Public Sub ShowKeyboard()

    ' The setting only blocks showing the panel; HideKeyboard always hides it.
    If WorkingStorage.GetCharVal(HideKeyboardVal) = "YES" Then
      Return
    End If

    Dim WindowsInputPanel As New Sip
    WindowsInputPanel.SIPShow()
  End Sub

  Public Sub HideKeyboard()

    Dim WindowsInputPanel As New Sip
    WindowsInputPanel.SIPHide()
  End Sub
End Module
