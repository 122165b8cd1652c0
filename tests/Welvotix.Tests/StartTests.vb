Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>The start's licence decision, the licence check, and the Subs helpers the jobs rest on.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartWithoutAcceptedLicenceRunsInDemoModeWithTheChosenEdition()
        TestSetup.StartDemo()
        ' This stored number is one CheckLicence refuses, so StartUp falls back to its licence
        ' dialog.
        SaveSetting("WelvotixDotNet", "System", "LicenceNumber", "12345-67890-12345-67890")
        ' Edition starts at 0, so the later check for 2 shows the edition came from the Pro
        ' button.
        Welvotix.Subs.Edition = 0
        ' A forms Timer ticks on the UI thread while StartUp's modal dialogs pump messages. It
        ' clicks Demo on the licence form and then Pro on the demo-mode chooser.
        Dim Clicker As New Timer With {.Interval = 100}
        AddHandler Clicker.Tick, Sub()
                                     For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If TypeOf Open Is Welvotix.frmLicence Then CType(Open, Welvotix.frmLicence).btnDemo.PerformClick()
                                         If TypeOf Open Is Welvotix.frmChooseDemoMode Then CType(Open, Welvotix.frmChooseDemoMode).btnPro.PerformClick()
                                     Next
                                 End Sub
        Clicker.Start()
        Try
            Assert.True(Welvotix.Subs.StartUp())
        Finally
            ' Stopping in Finally keeps the clicker from pressing buttons on forms that later
            ' tests open.
            Clicker.Stop()
        End Try
        Assert.True(Welvotix.Subs.DemoMode)
        Assert.Equal(2, Welvotix.Subs.Edition)
        Assert.Equal("Guest", Welvotix.Subs.UserName)
        Assert.True(Welvotix.Subs.CompsLimit > 0 And Welvotix.Subs.MaxNoOfAdj > 0 And Welvotix.Subs.HighestNumber > 0)
        Assert.True(Directory.Exists(Welvotix.Subs.EventsPath))
    End Sub

    <Fact>
    Public Sub CheckLicenceRefusesNumbersItCannotVerify()
        Dim Edition As Integer = 5, Term As Integer = 9
        ' The list includes an empty licence, so blank input must also be refused.
        For Each Licence As String In {"12345-67890-12345-67890", "00000-00000-00000-00000", "ABCDE-FGHIJ-KLMNO-PQRST", ""}
            Assert.False(Welvotix.Subs.CheckLicence(Nothing, Licence, Welvotix.Subs.GetVolumeNumber(Nothing), Edition, Term))
        Next
        SaveSetting("WelvotixDotNet", "System", "LicenceNumber", "12345-67890-12345-67890")
        ' LicenceIsAccepted reads the saved setting, and this refused number must not count as
        ' accepted.
        Assert.False(Welvotix.Subs.LicenceIsAccepted())
    End Sub

    <Fact>
    Public Sub DecodeDanceNamesEachLetterAndOTheCompetition()
        TestSetup.StartDemo()
        Dim Name As String = "Open Ballroom"
        Dim CompNumber As Integer = Welvotix.DatastoreRoutines.AddNewCompetition(Nothing, Name, 0, 0, "O")
        Assert.Equal({"Waltz", "Tango", "Viennese Waltz", "Foxtrot", "Quickstep", "Cha Cha Cha", "Samba", "Rumba", "Paso Doble", "Jive"},
                     "WTVFQCSRPJ".Select(Function(c, i) Welvotix.Subs.DecodeDance(Nothing, i + 1, c.ToString, CompNumber, False)))
        ' The letter "O" gives the competition's name, which is read through CompNumber.
        Assert.Equal(Name, Welvotix.Subs.DecodeDance(Nothing, 1, "O", CompNumber, False))
    End Sub

    <Fact>
    Public Sub EncryptedTextDecryptsToTheSame()
        Dim Secret As String = "ftp-pass (2026)"
        Dim Encrypted As String = Welvotix.Subs.strEncrypt(Nothing, Secret)
        ' The encrypted text must differ from the input and still decrypt back to it exactly.
        Assert.NotEqual(Secret, Encrypted)
        Assert.Equal(Secret, Welvotix.Subs.strDecrypt(Nothing, Encrypted))
    End Sub

    <Fact>
    Public Sub LogErrorWritesFormMethodAndErrorToTheLog()
        TestSetup.StartDemo()
        Dim Owner As New Form With {.Name = "frmProbe"}
        Welvotix.Subs.LogError(Owner, "ProbeMethod", New InvalidOperationException("probe failure"), True)
        Dim Last As String = File.ReadAllLines(Welvotix.Subs.LogFile).Last()
        ' The last log line holds the owner form's name, the method name and the exception
        ' message, separated by commas.
        Assert.Contains("frmProbe, ProbeMethod, probe failure", Last)
    End Sub

End Class
