' Stand-in for the form's hidden string table, by the owner's rule: the texts that
' Frm_COMMCenter.TcpUdpSerial.vb reads through GetString stay hidden, so GetString decodes
' nothing and returns an empty string. GetFlag holds the form's switches, as its callers use them.
Namespace Resources2

Public Module StringTable

    Public Function GetString(ByVal id As Integer) As String
        Return ""
    End Function

    ''' <summary>
    ''' True for the switches that wrap a method's body; False for those that guard a method with
    ''' Exit Sub or Return.
    ''' </summary>
    Public Function GetFlag(ByVal id As Integer) As Boolean
        Select Case id
            Case 96, 100, 104, 112, 120, 124, 128
                Return True
        End Select
        Return False
    End Function

End Module

End Namespace
