''' <summary>
''' The AD console program, started as its README says: Sys.exe under Mono, with the stand-in card
''' and MSVCRT on the library path.
''' </summary>
Public Class ADTests

    ''' <summary>
    ''' Starts Sys.exe with one setting, types the given lines, and once a row of samples shows (or the program waits
    ''' for a key) presses a key. Returns everything printed and the exit code.
    ''' </summary>
    Private Shared Function Run(setting As String, value As String, lines As String, ByRef exitCode As Integer) As String
        Dim start As New ProcessStartInfo("mono", """" & GetType(Module1).Assembly.Location & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        start.EnvironmentVariables(setting) = value
        Using program = Process.Start(start)
            Dim output As New StringWriter()
            program.StandardInput.Write(lines)
            program.StandardInput.Flush()
            Dim line = program.StandardOutput.ReadLine()
            While line IsNot Nothing
                output.WriteLine(line)
                If line.StartsWith("CH0=") OrElse line.StartsWith("CreateDevice error") Then Exit While
                line = program.StandardOutput.ReadLine()
            End While
            program.StandardInput.Write("x")
            program.StandardInput.Close()
            output.Write(program.StandardOutput.ReadToEnd())
            Assert.True(program.WaitForExit(20000))
            exitCode = program.ExitCode
            Return output.ToString()
        End Using
    End Function

    Private Shared Function FirstRow(output As String) As String
        Return String.Join(" ", output.Split({vbLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("CH0=")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    <Fact>
    Public Sub ReadsTheFourChannelsInMillivoltsUntilAKey()
        Dim exitCode As Integer
        Dim output = Run("PCI9603_AD_CODES", "0,2048,4095,1024", vbLf & "abc" & vbLf & "9" & vbLf & "0" & vbLf, exitCode)

        Assert.Equal(4, output.Split({"Please Select Input Range[0-3]:"}, StringSplitOptions.None).Length - 1)
        Assert.Equal("CH0=-10000 CH1=0 CH2=9995.12 CH3=-5000", FirstRow(output))
        Assert.Equal(0, exitCode)
    End Sub

    <Theory>
    <InlineData("1", "CH0=-5000 CH1=0 CH2=4997.56 CH3=-2500")>
    <InlineData("2", "CH0=-2500 CH1=0 CH2=2498.78 CH3=-1250")>
    <InlineData("3", "CH0=0 CH1=5000 CH2=9997.56 CH3=2500")>
    Public Sub ScalesEachInputRange(range As String, row As String)
        Dim exitCode As Integer
        Assert.Equal(row, FirstRow(Run("PCI9603_AD_CODES", "0,2048,4095,1024", range & vbLf, exitCode)))
    End Sub

    <Fact>
    Public Sub WithoutACardSaysSoAndEndsAtAKey()
        Dim exitCode As Integer
        Dim output = Run("PCI9603_CARDS", "0", "", exitCode)

        Assert.StartsWith("CreateDevice error", output)
        Assert.DoesNotContain("Please Select", output)
        Assert.Equal(0, exitCode)
    End Sub
End Class
