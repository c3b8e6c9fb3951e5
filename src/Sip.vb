' Shows or hides the soft input panel by passing an on or off status to coredll's SipShowIM.
Imports System
Imports System.Runtime.InteropServices
 
Public Class Sip

    Private Enum SIPStatus
        SIPF_OFF = 0
        SIPF_ON = 1
    End Enum

    <DllImport("coredll.dll")> _
    Private Shared Function SipShowIM(ByVal i As SIPStatus) As Integer
    End Function

    Public Shared Sub [Show]()
        SipShowIM(SIPStatus.SIPF_ON)
    End Sub

    Public Shared Sub Hide()
        SipShowIM(SIPStatus.SIPF_OFF)
    End Sub

End Class
