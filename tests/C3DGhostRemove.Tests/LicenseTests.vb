'CMLSLicense reads License.txt beside the program: whatever it holds short of a valid key leaves
'the program in demo mode.
Public Class LicenseTests
    Implements IDisposable

    ''' <summary>
    ''' The file sits beside the test runner's executable, and Dispose removes it after each test so
    ''' one test's text never reaches another.
    ''' </summary>
    Private ReadOnly m_License As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "License.txt")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_License)
    End Sub

    <Fact>
    Public Sub FindStringTakesTheTrimmedTextBetweenTheTags()
        Dim lic As New CMLSLicense
        Dim nStart As Integer = 0
        Assert.Equal("abc", lic.FindString("x <key> abc </key> y", "<key>", "</key>", nStart))
        ' The closing tag starts at index 12, so nStart ends beyond it.
        Assert.True(nStart > 12)
        nStart = 0
        Assert.Equal("", lic.FindString("x <key> abc", "<key>", "</key>", nStart))
        Assert.Equal("", lic.FindString("no key here", "<key>", "</key>", nStart))
        ' Neither the unclosed tag nor the missing tag moves nStart from 0.
        Assert.Equal(0, nStart)
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("")>
    <InlineData("A licence text with no key")>
    <InlineData("<key>QUJDREVGR0hJSktMTU5PUA==</key>")>
    Public Sub ReadLicenseWithoutAValidKeyStaysDemo(ByVal sText As String)
        File.Delete(m_License)
        ' Nothing leaves no file at all, unlike the empty string, which writes an empty file.
        If sText IsNot Nothing Then File.WriteAllText(m_License, sText)
        Dim lic As New CMLSLicense
        lic.ReadLicense()
        ' A missing file reads as empty text.
        Assert.Equal(If(sText, ""), lic.LicenseText)
        Assert.Equal("DEMO", lic.ClientEdition)
        Assert.Equal("Unregistered", lic.ClientRegName)
        Assert.Equal("", lic.GetValue("Username"))
    End Sub

End Class
