''' <summary>
''' tests/run serves the domain of tests/ldap on loopback and names it in LDAP_DOMAIN.
''' </summary>
Public Class DomainTests

    <OneTimeSetUp()> Public Sub WriteServiceLists()
        ' A new random temporary folder holding one file per computer, each listing that
        ' computer's service names; WMI_SERVICES points at it.
        Dim strServices As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(strServices)
        File.WriteAllLines(Path.Combine(strServices, "SRV01"), New String() {"Workstation", "Sharepoint Portal Server"})
        ' SRV02 runs only a service whose name merely starts with the one searched for, so the
        ' test expects it not to count.
        File.WriteAllLines(Path.Combine(strServices, "SRV02"), New String() {"Workstation", "Sharepoint Portal Server Search"})
        Environment.SetEnvironmentVariable("WMI_SERVICES", strServices)
    End Sub

    ''' <summary>
    ''' LDAP_DOMAIN is set outside these tests to the domain being served on loopback.
    ''' </summary>
    <Test()> Public Sub FindsTheComputersOfTheDomainThatRunSharepointPortalServer()
        Using dlgs As New Dialogs(Function(s) DialogResult.OK)
            Dim al As ArrayList = CSharepoint.LocateSPServers(Environment.GetEnvironmentVariable("LDAP_DOMAIN"))
            Assert.AreEqual(New Object() {"SRV01"}, al.ToArray())
            Assert.AreEqual(0, dlgs.Messages.Count)
        End Using
    End Sub

    <Test()> Public Sub ADomainThatCannotBeSearchedGivesItsMessageAndNoServers()
        Using dlgs As New Dialogs(Function(s) DialogResult.OK)
            ' Nothing listens on port 1 of loopback, so the search fails and no server is
            ' returned.
            Assert.AreEqual(0, CSharepoint.LocateSPServers("127.0.0.1:1/dc=corp,dc=example").Count)
            Assert.AreEqual(New String() {"Unable to search specified domain"}, dlgs.Messages.ToArray())
        End Using
    End Sub

    <Test()> Public Sub AComputerWithNoServiceListGivesItsMessageAndCountsAsNotRunningTheService()
        Using dlgs As New Dialogs(Function(s) DialogResult.OK)
            ' SRV03 has no service file, so asking it fails; the error is shown once and the
            ' answer is False.
            Assert.IsFalse(CSharepoint.ServiceExists("SRV03", "Sharepoint Portal Server"))
            Assert.AreEqual(1, dlgs.Messages.Count)
            StringAssert.StartsWith("Server SRV03 returned error: ", dlgs.Messages(0))
        End Using
    End Sub

End Class
