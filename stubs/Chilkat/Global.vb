' Stand-in for Chilkat.Global (Chilkat .NET library, assembly ChilkatDotNet47), the object on which
' a program unlocks the whole Chilkat bundle. This is not Chilkat and has no licensing of its own:
' the unlock call stays a call, any non-empty code is taken and counts as the trial state.
Namespace Chilkat

    Public Class [Global]

        Private _status As Integer = 0
        Private _lastError As String = ""

        ''' <summary>0 = not unlocked, 1 = unlocked in trial mode (the only state this stand-in gives).</summary>
        Public ReadOnly Property UnlockStatus As Integer
            Get
                Return _status
            End Get
        End Property

        Public ReadOnly Property LastErrorText As String
            Get
                Return _lastError
            End Get
        End Property

        Public Function UnlockBundle(unlockCode As String) As Boolean
            If String.IsNullOrEmpty(unlockCode) Then
                _status = 0
                _lastError = "UnlockBundle: kein Code übergeben."
                Return False
            End If
            _status = 1
            _lastError = ""
            Return True
        End Function

    End Class

End Namespace
