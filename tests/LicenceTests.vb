''' <summary>
''' The Machine Id must be uppercase hexadecimal, and mismatched or empty codes must not authorize.
''' </summary>
Public Class LicenceTests
    <Fact>
    Public Sub RefusesCodesThatDoNotMatch()
        Assert.Matches("^[0-9A-F]+$", DEWProtect.MachineId())
        Assert.False(DEWProtect.Authorized("alice", "0123456789ABCDEF", "FEDCBA9876543210"))
        Assert.False(DEWProtect.Authorized("alice", "", ""))
    End Sub
End Class
