Imports GeneralUtil
Imports Microsoft.Win32
Imports StringArrayList

Public Class LogListUtilTests

    <Fact>
    Public Sub ErrorEntryAndMessagesAppendOrOverwrite()
        Dim strFile As String = Path.GetTempFileName()
        Try
            Dim objLog As New ErrorLogFile.ErrorLogFile(strFile)
            objLog.ErrModuleName = "Module.Proc"
            objLog.ExceptionObject = New InvalidOperationException("broken")
            ' An entry is a header naming the module and time, the "Error Description :- " line,
            ' the exception text, and finally a line of 80 dashes.
            objLog.WriteToErrorLog()
            Dim lines() As String = File.ReadAllLines(strFile)
            Assert.StartsWith("Error occurs in Module.Proc on ", lines(0))
            Assert.Equal("Error Description :- ", lines(1))
            Assert.StartsWith("System.InvalidOperationException: broken", lines(2))
            Assert.Equal(New String("-"c, 80), lines.Last())

            ' With False, the message is appended bare.
            objLog.WriteMSGToLog("plain", False)
            Assert.Equal("plain", File.ReadAllLines(strFile).Last())
            ' The form that takes the path and True leaves the file holding only the unstamped
            ' "fresh".
            objLog.WriteMSGToLog(strFile, True, "fresh")
            Assert.Equal(New String() {"fresh"}, File.ReadAllLines(strFile))
            objLog.WriteMSGToLog("stamped", True)
            ' With True, a timestamp is prefixed with no separator before the text. The dots match
            ' whatever date and time separators are used.
            Assert.Matches("^\d{4}.\d{2}.\d{2} \d{2}.\d{2}.\d{2}stamped$", File.ReadAllLines(strFile).Last())
            ' Successful writes leave LastError at 0.
            Assert.Equal(0, objLog.LastError)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub NoFileNameSetsLastError()
        ' With no file name the write does not raise; it sets LastError to -1.
        Dim objLog As New ErrorLogFile.ErrorLogFile
        objLog.WriteMSGToLog("lost")
        Assert.Equal(-1, objLog.LastError)
    End Sub

    ''' <summary>
    ''' Add returns the new index, or -1 for Nothing or, through IList, any non-string. Non-string
    ''' inserts and sets are ignored, so Count stays 1 and item 0 stays "b".
    ''' </summary>
    <Fact>
    Public Sub StringListHoldsOnlyStrings()
        Dim sl As New StringList
        Dim lst As IList = sl
        Assert.Equal(0, sl.Add("b"))
        sl.Insert(0, "a")
        Assert.Equal(1, sl.IndexOf("b"))
        Assert.True(sl.Contains("a"))
        sl.Remove("a")
        Assert.Equal("b", sl(0))
        Assert.Equal(-1, sl.Add(Nothing))
        Assert.Equal(-1, lst.Add(5))
        lst.Insert(0, New Object())
        lst(0) = 7
        Assert.Equal(-1, lst.IndexOf(5))
        Assert.False(lst.Contains(Nothing))
        Assert.Equal(1, sl.Count)
        Assert.Equal("b", lst(0))
    End Sub

    <Fact>
    Public Sub EnvironmentAndLoginName()
        Environment.SetEnvironmentVariable("TEXTEDITBOX_TEST", "set")
        Assert.Equal("set", SystemUtil.GetEnvVariable("TEXTEDITBOX_TEST"))
        Assert.NotEqual("", SystemUtil.GetWinUserLoginName())
    End Sub

    <Fact>
    Public Sub RegistryWriteThenRead()
        ' A GUID makes the key unique per run. Passing False to DeleteSubKeyTree keeps cleanup
        ' from raising when the key was never created.
        Dim strKey As String = "Software\TextEditBoxTests" & Guid.NewGuid().ToString("N")
        ' Starting at 1 proves each call sets the code to 0 itself.
        Dim intRtn As Integer = 1
        Dim objValue As Object = Nothing
        Try
            RegistryUtil.WriteRegistry(Registry.CurrentUser, strKey, "Name", "value", intRtn)
            Assert.Equal(0, intRtn)
            RegistryUtil.ReadRegistry(Registry.CurrentUser, strKey, "Name", objValue, intRtn)
            Assert.Equal(0, intRtn)
            Assert.Equal("value", objValue)
            ' A missing subkey gives -1.
            RegistryUtil.ReadRegistry(Registry.CurrentUser, strKey & "\Missing", "Name", objValue, intRtn)
            Assert.Equal(-1, intRtn)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(strKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub FilePathAddsOneSeparator()
        Assert.Equal("C:\data\a.txt", FileUtil.FilePath("C:\data", "a.txt"))
        ' Surrounding spaces and a trailing separator are dropped before one separator is added.
        ' An empty folder gives "".
        Assert.Equal("C:\data\a.txt", FileUtil.FilePath(" C:\data\ ", "a.txt"))
        Assert.Equal("", FileUtil.FilePath("", "a.txt"))
    End Sub

End Class
