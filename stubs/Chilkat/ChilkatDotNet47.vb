' Stand-in for the namespace ChilkatDotNet47 (the Chilkat .NET assembly's name, which the program
' imports). This is not Chilkat; the namespace only has to exist. Chilkat's classes are in
' namespace Chilkat (Ftp2.vb, Http.vb, SshTunnel.vb, Global.vb).
Namespace ChilkatDotNet47

    ''' <summary>Marks the namespace; the types the program uses are in namespace Chilkat.</summary>
    Public NotInheritable Class ChilkatStandIn
        Private Sub New()
        End Sub
    End Class

End Namespace
