' Convert now: the convert button.
Public Class ConvertTests

    ''' <summary>
    ''' The rows are ordered by file name so that tests can compare the dates in a fixed order, for
    ''' example "Done" before "New".
    ''' </summary>
    Private Shared Function ConvertDates() As List(Of String)
        Return Query("select R_ConvertDate from R_Records order by R_Filename")
    End Function

    ''' <summary>
    ''' One name holds a space, which must pass through the converter's quoted paths intact.
    ''' </summary>
    <Fact>
    Public Sub ConvertNowConvertsEveryNewRecording()
        NewDatabase()
        Dim strFirst As String = Record("Show A")
        Dim strSecond As String = Record("ShowB")
        Using main As FormMain = OpenMain()
            ' A stop of the daily job ends the conversion of that time only.
            Click(main, "btnStop")
            ' Once the thread runs, a second click must bring the "already running" message; the
            ' first conversion then has up to 90 seconds to finish.
            Click(main, "btnConvert")
            WaitFor(Function() CMR_Parameter.bThreadConvertingIsRunning, 10)
            Click(main, "btnConvert")
            WaitFor(Function() Shown("Es läuft bereits eine Umwandlung."), 5)
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 90)
        End Using
        Assert.True(File.Exists(Path.Combine(Dest, "Show A.mpg")))
        Assert.True(File.Exists(Path.Combine(Dest, "ShowB.mpg")))
        ' Each row gets today's short date as its convert date.
        Assert.Equal({Now.ToShortDateString(), Now.ToShortDateString()}, ConvertDates())
        ' "delete converted" is off.
        Assert.True(File.Exists(strFirst) And File.Exists(strSecond))
    End Sub

    ''' <summary>
    ''' With SYS_DeleteConverted set to "1", "Done" already has Done.mpg in the destination folder.
    ''' It must be skipped, keeping the date "01.01.1950" and its source file, while "New" is
    ''' converted and its source deleted.
    ''' </summary>
    <Fact>
    Public Sub ConvertSkipsAConvertedFileAndDeletesSourcesWhenSet()
        NewDatabase()
        ClassCMR.SaveConfig("SYS_DeleteConverted", "1")
        Dim strDone As String = Record("Done")
        File.WriteAllText(Path.Combine(Dest, "Done.mpg"), "")
        Dim strNew As String = Record("New")
        Using main As FormMain = OpenMain()
            Click(main, "btnConvert")
            WaitFor(Function() CMR_Parameter.bThreadConvertingIsRunning, 10)
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 60)
        End Using
        Assert.Equal({"01.01.1950", Now.ToShortDateString()}, ConvertDates())
        Assert.True(File.Exists(strDone))
        Assert.False(File.Exists(strNew))
        Assert.True(File.Exists(Path.Combine(Dest, "New.mpg")))
    End Sub

    ''' <summary>
    ''' Each of the 102 empty recordings already has its .mpg, so every one is skipped and the run
    ''' ends within 10 seconds. nRecordCount must still reach 102, which is more than a hundred.
    ''' </summary>
    <Fact>
    Public Sub ConvertListsMoreThanAHundredRecordings()
        NewDatabase()
        For i As Integer = 1 To 102
            File.WriteAllText(Path.Combine(Source, i & ".dvr-ms"), "")
            File.WriteAllText(Path.Combine(Dest, i & ".mpg"), "")
        Next
        Using main As FormMain = OpenMain()
            Click(main, "btnConvert")
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 10)
        End Using
        Assert.Equal(102, CMR_Parameter.nRecordCount)
    End Sub

End Class
