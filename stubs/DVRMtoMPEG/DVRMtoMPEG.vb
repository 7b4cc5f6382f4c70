' Stand-in for the outside converter DVRMtoMPEG, which can't be had here. It takes
' /if="<source>" /of="<dest>" /act=dvrmstompg as ClassCMR.StartProgram passes them and hands the
' work to ffmpeg: a .dvr-ms file is an ASF container with MPEG-2 video, which ffmpeg copies into an
' MPEG program stream.
Imports System.Diagnostics

Module DVRMtoMPEG
    Function Main(ByVal args As String()) As Integer
        Dim strSource As String = ""
        Dim strDest As String = ""
        For Each strArg As String In args
            If strArg.StartsWith("/if=") Then strSource = strArg.Substring(4)
            If strArg.StartsWith("/of=") Then strDest = strArg.Substring(4)
        Next
        Dim ffmpeg As New ProcessStartInfo("ffmpeg", "-nostdin -loglevel error -i """ & strSource & """ -c copy -f vob """ & strDest & """")
        ffmpeg.UseShellExecute = False
        Dim p As Process = Process.Start(ffmpeg)
        p.WaitForExit()
        Return p.ExitCode
    End Function
End Module
