''' <summary>
''' The .cia built from an .mp4 (flat, 3D, extra compression) or a .jpgv, the error
''' paths, and Watch, through Enter_bouton_Click and Watch_bouton_Click with cmd.exe and the tools
''' of stuffs/.
''' </summary>
Public Class ConversionTests

    ''' <summary>
    ''' Runs once, before the first test of this class needs it; Run throws when ffmpeg exits
    ''' non-zero, so a failure here fails every conversion test rather than one test alone.
    ''' </summary>
    Shared Sub New()
        ' Small inputs made here: a one-second test video, the banner, the icon and the sound.
        Run("ffmpeg", "-loglevel error -y -f lavfi -i testsrc=size=160x120:rate=10 -f lavfi -i sine -t 1 -pix_fmt yuv420p -shortest " & Base & "files/clip.mp4")
        ' A single 48x48 frame serves as the banner picture.
        Run("ffmpeg", "-loglevel error -y -f lavfi -i testsrc=size=48x48 -frames:v 1 " & Base & "files/banner.png")
        ' The icon reuses the banner picture, and overwrite is True so a second run over the same
        ' folder does not throw on the existing file.
        File.Copy(Base & "files/banner.png", Base & "files/icon.png", True)
        ' A half-second tone gives the sound file the package needs.
        Run("ffmpeg", "-loglevel error -y -f lavfi -i sine -t 0.5 " & Base & "files/audio.wav")
    End Sub

    ''' <summary>Chooses the video as a user does, sets the toggles and the title, and clicks Convert or Update.</summary>
    Private Shared Function Convert(video As String, title As String, Optional threeD As Boolean = False, Optional extra As Boolean = False) As FormHost
        ' Each call builds a new form in the shared program domain, so fields and toggles start
        ' from their defaults and earlier tests leave nothing behind.
        Dim window = NewWindow()
        ' The file dialog opened while the window loads is answered with this path; its extension
        ' decides between the Convert and Update paths.
        window.Show(Base & "files/" & video)
        CType(window.Control("Type_video_Bouton"), CheckBox).Checked = threeD
        CType(window.Control("Extra_conv_bouton"), CheckBox).Checked = extra
        window.Control("Title_video_textbox").Text = title
        ' Enter_bouton_Click serves both Convert and Update, so the tests of .mp4 and .jpgv inputs
        ' go through this same call.
        window.Click("Enter_bouton_Click")
        Return window
    End Function

    ''' <summary>
    ''' The status label gathers the run's messages, and the tests judge the outcome by how its text
    ''' ends.
    ''' </summary>
    Private Shared Function Log(window As FormHost) As String
        Return window.Control("Control_label").Text
    End Function

    ''' <summary>
    ''' The package is written to the program's folder, named after the title typed in the window.
    ''' </summary>
    Private Shared Function Cia(title As String) As String
        Return File.ReadAllText(Base & title & ".cia", Text.Encoding.GetEncoding(28591))
    End Function

    <Fact>
    Public Sub ConvertFlat_GivesTheCiaWithTheWindowsId()
        Dim window = Convert("clip.mp4", "flat")

        Assert.EndsWith("Video converted successfully!", Log(window))
        Dim package = Cia("flat")
        ' The package must carry the window's generated ID as its UniqueId, with a 0x prefix.
        Assert.Contains("UniqueId                : 0x" & window.Control("ID_textbox").Text, package)
        ' 27 is the window's default frame value, \d+ is the frame count, and 2D follows from the
        ' 3D toggle being off.
        Assert.Matches("JPGV 27 \d+ 2D", package)
        ' Both work folders must be emptied once the conversion succeeds.
        Assert.Empty(Directory.GetFiles(Base & "stuffs/temp"))
        Assert.Empty(Directory.GetFiles(Base & "tmp"))

        ' An upper-case extension is an .mp4 too.
        File.Copy(Base & "files/clip.mp4", Base & "files/UPPER.MP4", True)
        ' Only the package is checked here; a window that did not accept the upper-case extension
        ' would leave no upper.cia to read.
        Convert("UPPER.MP4", "upper")
        Assert.Matches("JPGV 27 \d+ 2D", Cia("upper"))
    End Sub

    <Fact>
    Public Sub Convert3D_EncodesLeftAndRightFrames()
        Dim window = Convert("clip.mp4", "relief", threeD:=True)

        Assert.EndsWith("Video converted successfully!", Log(window))
        ' With the toggle on, the header ends in 3D instead of 2D.
        Assert.Matches("JPGV 27 \d+ 3D", Cia("relief"))
        ' Left and right frames go through their own work folders, which are both emptied
        ' afterwards.
        Assert.Empty(Directory.GetFiles(Base & "stuffs/temp_left"))
        Assert.Empty(Directory.GetFiles(Base & "stuffs/temp_right"))
    End Sub

    <Fact>
    Public Sub ConvertWithExtraCompression_RewritesEveryFrame()
        Dim window = Convert("clip.mp4", "compressed", extra:=True)

        Assert.EndsWith("Video converted successfully!", Log(window))
        Assert.DoesNotContain("error", Log(window))
        ' ffmpeg marks each frame with its "Lavc" comment, which jpegtran -copy none drops; only
        ' the audio keeps one.
        Dim package = Cia("compressed")
        ' Takes the frame count from the header; for example, "JPGV 27 27 2D" gives 27.
        Dim frames = Integer.Parse(Text.RegularExpressions.Regex.Match(package, "JPGV 27 (\d+)").Groups(1).Value)
        ' With fewer "Lavc" marks than frames, at least some frames went through the extra pass.
        Assert.True(Text.RegularExpressions.Regex.Matches(package, "Lavc").Count < frames)
    End Sub

    <Fact>
    Public Sub Update_BuildsTheCiaFromTheChosenJpgv()
        ' A short text stands in for the video data; the update only packs it, so the test can
        ' look for it verbatim.
        File.WriteAllText(Base & "files/update.jpgv", "JPGV 27 1 2D update")
        Dim window = Convert("update.jpgv", "updated")

        Assert.EndsWith("Video converted successfully!", Log(window))
        Assert.Contains("JPGV 27 1 2D update", Cia("updated"))
        ' The chosen .jpgv is only read, never rewritten.
        Assert.Equal("JPGV 27 1 2D update", File.ReadAllText(Base & "files/update.jpgv"))
    End Sub

    <Fact>
    Public Sub Errors_StopTheRunWithTheirMessage()
        ' Moves the banner out of files/ so the file check reports it missing; Finally puts it
        ' back even when an assert fails, so later tests still find it.
        File.Move(Base & "files/banner.png", Base & "banner.png.away")
        Try
            Dim missing = Log(Convert("clip.mp4", "missing"))
            Assert.Contains("Files banner.png -> no", missing)
            Assert.EndsWith("Conversion aborted", missing)
        Finally
            File.Move(Base & "banner.png.away", Base & "files/banner.png")
        End Try

        ' A text file with an .mp4 extension makes ffmpeg fail.
        File.WriteAllText(Base & "files/broken.mp4", "not a video")
        Assert.EndsWith("An error occurred in ffmpeg, conversion aborted", Log(Convert("broken.mp4", "broken")))

        File.WriteAllText(Base & "files/kept.jpgv", "JPGV 27 1 2D kept")
        ' Seeds saved.jpgv with other text to show that the run replaces it.
        File.WriteAllText(Base & "saved.jpgv", "an earlier run's")
        ' Without makerom the packaging step fails after the video data has been handled.
        File.Move(Base & "stuffs/makerom.exe", Base & "makerom.exe.away")
        Try
            Assert.EndsWith("an error occurred in makerom, conversion aborted", Log(Convert("kept.jpgv", "kept")))
            ' The makerom failure still leaves the chosen video's data in saved.jpgv.
            Assert.Equal("JPGV 27 1 2D kept", File.ReadAllText(Base & "saved.jpgv"))
        Finally
            File.Move(Base & "makerom.exe.away", Base & "stuffs/makerom.exe")
        End Try
    End Sub

    <Fact>
    Public Sub Watch_PlaysTheChosenJpgv()
        File.WriteAllText(Base & "files/watched.jpgv", "JPGV 27 1 2D watched")
        Dim window = NewWindow()
        window.Show(Base & "files/watched.jpgv")
        ' Tabbing through the name field keeps the chosen folder.
        window.Click("Name_video_TextBox_Leave")
        Dim path = Environment.GetEnvironmentVariable("PATH")
        ' Puts the logging folder ahead of the rest of PATH, so the commands Watch starts are
        ' found there first and write to the file named by CMD_LOG.
        Environment.SetEnvironmentVariable("PATH", Base & "logging:" & path)
        Environment.SetEnvironmentVariable("CMD_LOG", Base & "watch.log")
        ' Deleting the log first means the text read below comes only from this click.
        File.Delete(Base & "watch.log")
        Try
            window.Click("Watch_bouton_Click")
        Finally
            ' PATH is restored in Finally so that a failing click does not leave the logging
            ' folder in front for other tests.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try

        Dim printed = File.ReadAllText(Base & "watch.log")
        Assert.Contains("JPGV 27 1 2D watched", printed)
        ' The logged run must finish with an "exit 0" line.
        Assert.EndsWith("exit 0" & vbLf, printed)
    End Sub

End Class
