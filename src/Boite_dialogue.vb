' Collects a video file and packaging settings in a form, then drives a chain of external
' command-line tools that turn the video into a .cia file in the application folder. Open_file and
' the name box set dossier_film, which both the conversion and the player read; the text boxes are
' limited on key press and given defaults on leave. Enter_bouton_Click runs each tool through
' Launch_cmd as one blocking cmd.exe call and stops at the first nonzero exit code in most steps.
' Each step appends a line to console_control, which Control_label shows. Tools live in the stuffs
' folder and write into the temp, tmp and romfs folders under the application base folder.
Imports System.IO

''' <summary>
''' State is kept in fields: folder paths derived once from the base folder, the chosen video path
''' and the progress log.
''' </summary>
Public Class Boite_dialogue

    '-------------------------------------------------
    'define all files directory
    '-------------------------------------------------

    Dim dossier_vcc As String = System.AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' The first two characters of the base folder are its drive, e.g. "D:" for "D:\vcc13\". The
    ''' cmd lines run it before "cd" because cd alone does not switch the current drive.
    ''' </summary>
    Dim lettre As String = Mid(dossier_vcc, 1, 2)
    ''' <summary>
    ''' BaseDirectory ends with a separator, so concatenation gives e.g. "D:\vcc13\stuffs\". The
    ''' tool commands cd here, so their "../" paths point back to the base folder.
    ''' </summary>
    Dim dossier_stuff As String = dossier_vcc & "stuffs\"
    ''' <summary>
    ''' Frames of a 2D video and the extracted audio.ogg are written here, and every top-level file
    ''' in it is deleted after encoding.
    ''' </summary>
    Dim dossier_temp As String = dossier_stuff & "temp\"
    ''' <summary>
    ''' Frames of a 3D video go here and into temp_right; both are emptied only when the 3D toggle
    ''' is on.
    ''' </summary>
    Dim dossier_temp_l As String = dossier_stuff & "temp_left\"
    Dim dossier_temp_r As String = dossier_stuff & "temp_right\"
    ''' <summary>
    ''' Full path of the video to convert or play. It is set by Open_file and
    ''' Name_video_TextBox_Leave, and read by Enter_bouton_Click and Watch_bouton_Click.
    ''' </summary>
    Dim dossier_film As String
    ''' <summary>
    ''' Progress log. Each step appends a line after Chr(13), and the whole text is copied into
    ''' Control_label, so the label lists all steps of the current run.
    ''' </summary>
    Dim console_control As String = "Welcome"


    '-------------------------------------------------
    'On form load
    '-------------------------------------------------

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'find the place of file
        If File.Exists(dossier_stuff & "jpgv_encoder.exe") Then

            'place OK
            'end on form load

        Else
            'place NOK

            'MsgBox
            MsgBox("VCC13.exe is not installed in the correct folder" & Chr(13) & "VCC13.exe needs all files of VCC13.rar " & Chr(13) & "Please dl : http://downloads.example/VCC13.rar" & Chr(13) & "Install VCC13.exe in root vcc13 folder (with build_full.bat)")

            'Close
            End

        End If

        'Files and draw selection
        Open_file()
        ' Open_file runs before the title is derived from the name box below. Generate_hex fills
        ' ID_textbox, which later becomes the UniqueId written into the rsf file.
        Generate_hex()

        'Value initialization
        Type_video_Bouton.Checked = False
        ' Default frame rate 27 feeds both ffmpeg -r and the jpgv encoder; the integers are
        ' converted to text on assignment.
        Frame_video_TextBox.Text = 27
        ' Quality 1 is the low end of the 1 to 32 range that Quality_video_TextBox_Leave enforces,
        ' and it is passed as ffmpeg -qscale:v.
        Quality_video_TextBox.Text = 1
        ' Both toggles start unchecked, so a first run makes a 2D video without the jpegtran pass.
        Extra_conv_bouton.Checked = False


        'Define video name & title video
        Title_video_textbox.Text = Replace(Replace(Name_video_TextBox.Text, ".mp4", ""), " ", "_")

        'Define Author default name
        Author_textbox.Text = Environment.UserName

        ' Load resets the log to the same greeting the field starts with and shows it.
        console_control = "Welcome"
        Control_label.Text = console_control

    End Sub

    ''' <summary>
    ''' Builds a six-character ID from digits and the letters A to F, one random pick per character.
    ''' </summary>
    Private Sub Generate_hex()
        Dim hexData As String = ""
        Dim rd As New Random
        Dim letter As Integer
        For i As Integer = 0 To 5
            letter = rd.Next(1, 16)
            ' Next(1, 16) returns 1 to 15. Values 1 to 6 give codes 65 to 70 ("A" to "F"); values
            ' 7 to 15 give 47 + letter - 6, i.e. 48 to 56 ("0" to "8"). For example, letter 9
            ' gives 50, which is "2".
            hexData &= ChrW(IIf(letter <= 6, 64 + letter, 47 + letter - 6))
        Next
        ' Each call replaces the whole ID; it runs at load and on Generate_bouton.
        ID_textbox.Text = hexData
    End Sub

    ''' <summary>
    ''' Lets the user pick a video and sets the name box, the title and dossier_film. A .jpgv name
    ''' also switches the form into play/update mode.
    ''' </summary>
    Private Sub Open_file()

        'Select the film
        Dim filmopen As New OpenFileDialog()

        filmopen.Filter = "Mp4 & JPGV Files|*.mp4;*.jpgv|Mp4 Files|*.mp4|JPGV Files|*.jpgv"
        filmopen.Multiselect = False
        ' The dialog starts in the files folder, the same folder that must hold banner.png,
        ' icon.png and audio.wav.
        filmopen.InitialDirectory = dossier_vcc & "files"

        ' Any result other than OK falls back to video.mp4 in the base folder, so dossier_film is
        ' never left unset.
        If filmopen.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'get the name of the film
            If Not Mid(filmopen.FileName, filmopen.FileName.LastIndexOf(Path.DirectorySeparatorChar) + 2, Len(filmopen.FileName)) = "" Then

                ' Mid is 1-based and LastIndexOf is 0-based, so +2 starts just after the last
                ' separator (a backslash on Windows). For "C:\files\clip.mp4" LastIndexOf is 8 and Mid
                ' starts at 10, giving "clip.mp4".
                Name_video_TextBox.Text = Mid(filmopen.FileName, filmopen.FileName.LastIndexOf(Path.DirectorySeparatorChar) + 2, Len(filmopen.FileName))
                ' Replace is case-sensitive and removes only ".mp4". A .jpgv name keeps its
                ' extension in the title, and spaces stay until Load or the title's Leave turns
                ' them into underscores.
                Title_video_textbox.Text = Replace(Name_video_TextBox.Text, ".mp4", "")
                dossier_film = filmopen.FileName

            Else
                ' This branch is reached when nothing follows the last separator, so the name part
                ' is empty.
                Name_video_TextBox.Text = "video.mp4"
                dossier_film = dossier_vcc & Name_video_TextBox.Text
            End If

        Else
            Name_video_TextBox.Text = "video.mp4"
            dossier_film = dossier_vcc & Name_video_TextBox.Text
        End If

        ' The dialog is released here; nothing below reads it.
        filmopen.Dispose()
        filmopen = Nothing
        'Clear the openfile windows

        'jpgv case
        If Name_video_TextBox.Text.Contains(".jpgv") Then

            ' A .jpgv name already holds encoded video. Watch_bouton can play it, and
            ' Enter_bouton_Click copies it instead of running ffmpeg and the encoder, hence the
            ' label "Update".
            Watch_bouton.Visible = True
            Enter_bouton.Text = "Update"

        Else

            Watch_bouton.Visible = False
            Enter_bouton.Text = "Convert"

        End If


    End Sub

    ''' <summary>
    ''' Only the label changes here; Enter_bouton_Click reads Checked to choose the 2D or 3D
    ''' commands.
    ''' </summary>
    Private Sub Bouton_3d_CheckedChanged(sender As Object, e As EventArgs) Handles Type_video_Bouton.CheckedChanged

        If Type_video_Bouton.Checked = False Then
            Type_video_Bouton.Text = "3D OFF"
        Else
            Type_video_Bouton.Text = "3D ON"
        End If

    End Sub

    Private Sub Find_bouton_Click(sender As Object, e As EventArgs) Handles Find_bouton.Click

        Open_file()

    End Sub

    ''' <summary>
    ''' Only the label changes here; Enter_bouton_Click reads Checked to decide whether jpegtran
    ''' runs.
    ''' </summary>
    Private Sub Extra_conv_bouton_CheckedChanged(sender As Object, e As EventArgs) Handles Extra_conv_bouton.CheckedChanged

        If Extra_conv_bouton.Checked = False Then
            Extra_conv_bouton.Text = "OFF"
        Else
            Extra_conv_bouton.Text = "ON"
        End If

    End Sub

    Private Sub Generate_bouton_Click(sender As Object, e As EventArgs) Handles Generate_bouton.Click

        Generate_hex()

    End Sub

    ''' <summary>
    ''' For example, with dossier_film "C:\files\clip.mp4" and a typed "other.mp4", GetDirectoryName
    ''' gives "C:\files" and the new path is "C:\files\other.mp4".
    ''' </summary>
    Private Sub Name_video_TextBox_Leave(sender As Object, e As EventArgs) Handles Name_video_TextBox.Leave

        ' A typed name stays in the folder of the video: the one chosen in the dialog, or the base
        ' folder when the dialog was cancelled.
        If Name_video_TextBox.Text = "" Then Name_video_TextBox.Text = "Video.mp4"

        'define the directory of the film
        dossier_film = Path.Combine(Path.GetDirectoryName(dossier_film), Name_video_TextBox.Text)

    End Sub

    ''' <summary>
    ''' Backspace (8) and the digits "0" to "9" (48 to 57) pass. Any other key is marked Handled, so
    ''' the box never receives it.
    ''' </summary>
    Private Sub Quality_video_TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Quality_video_TextBox.KeyPress

        'numeric only
        If Asc(e.KeyChar) <> 8 Then

            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then

                e.Handled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' A typed space becomes an underscore before it reaches the box. Title and author are passed
    ''' unquoted to bannertool, where a space would split the argument.
    ''' </summary>
    Private Sub Title_video_textbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Title_video_textbox.KeyPress

        If e.KeyChar = Chr(32) Then e.KeyChar = Chr(95)

    End Sub

    Private Sub Author_textbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Author_textbox.KeyPress

        If e.KeyChar = Chr(32) Then e.KeyChar = Chr(95)

    End Sub

    ''' <summary>
    ''' Keeps quality within 1 to 32. Comparing the text with a number converts it to Double, so
    ''' "45" becomes 32, "0" or "00" becomes 1, an empty box becomes 1, and "12" is left as is.
    ''' </summary>
    Private Sub Quality_video_TextBox_Leave(sender As Object, e As EventArgs) Handles Quality_video_TextBox.Leave

        'value range control
        If Not Quality_video_TextBox.Text = "" Then
            If Quality_video_TextBox.Text > 32 Then Quality_video_TextBox.Text = 32
            If Quality_video_TextBox.Text = 0 Then Quality_video_TextBox.Text = 1
        Else
            Quality_video_TextBox.Text = 1
        End If

    End Sub

    Private Sub Frame_video_TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Frame_video_TextBox.KeyPress

        'numeric only
        If Asc(e.KeyChar) <> 8 Then

            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then

                e.Handled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only an empty box is reset to 27; any digit string, including "0", is kept.
    ''' </summary>
    Private Sub Frame_video_TextBox_Leave(sender As Object, e As EventArgs) Handles Frame_video_TextBox.Leave

        If Frame_video_TextBox.Text = "" Then Frame_video_TextBox.Text = 27

    End Sub

    ''' <summary>
    ''' An empty title becomes "Video". Spaces that arrived without typing, such as pasted ones, are
    ''' replaced on leave.
    ''' </summary>
    Private Sub Title_video_textbox_Leave(sender As Object, e As EventArgs) Handles Title_video_textbox.Leave

        If Title_video_textbox.Text = "" Then Title_video_textbox.Text = "Video"

        'erase spaces
        Title_video_textbox.Text = Replace(Title_video_textbox.Text, " ", "_")

    End Sub

    Private Sub Author_textbox_Leave(sender As Object, e As EventArgs) Handles Author_textbox.Leave

        If Author_textbox.Text = "" Then Author_textbox.Text = "Author"

        'erase spaces
        Author_textbox.Text = Replace(Author_textbox.Text, " ", "_")

    End Sub

    ''' <summary>
    ''' Runs cmd.exe with Argument, where "/C" executes the command line and then closes. It blocks
    ''' until cmd exits and returns cmd's exit code through ErrorLevel. For a line joined with
    ''' "&amp;", cmd reports the code of the last command, so "D: &amp; cd ... &amp; bannertool ..."
    ''' yields bannertool's code.
    ''' </summary>
    Private Sub Launch_cmd(Argument As String, ByRef ErrorLevel As Integer)


        'new process
        Dim p As New Process()
        Dim startInfo As New ProcessStartInfo()

        'set errorlevel
        ErrorLevel = 0

        ' The application we want to launch
        startInfo.FileName = "cmd.exe"

        'Use arguments to execute only once
        startInfo.Arguments = Argument

        ' A console window is created and output is not redirected, so tool output appears in that
        ' window rather than in the form.
        startInfo.CreateNoWindow = False

        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = False
        startInfo.RedirectStandardError = False

        'define parameters
        p.EnableRaisingEvents = True
        p.StartInfo = startInfo

        'launch the cmd process
        p.Start()

        'wait the end
        p.WaitForExit()

        'get the ExitCode of the process
        ErrorLevel = p.ExitCode
        ' ExitCode is read before Dispose releases the process.
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Backs up the previous .cia and checks the three inputs. For an mp4 it extracts frames and
    ''' audio with ffmpeg, optionally runs jpegtran, encodes and moves the result into romfs; any
    ''' other file is copied there. It then builds the banner, the icon, the romfs image and the
    ''' .cia, in that order, since makerom needs all three bin files.
    ''' </summary>
    Private Sub Enter_bouton_Click(sender As Object, e As EventArgs) Handles Enter_bouton.Click

        'look ID file
        If File.Exists(dossier_vcc & Title_video_textbox.Text & ".cia.bak") Then File.Delete(dossier_vcc & Title_video_textbox.Text & ".cia.bak")
        ' RenameFile takes only a new name, so the backup stays in the base folder. The old .bak
        ' is deleted first because the rename fails if the target exists, and makerom later writes
        ' the new .cia under the freed name.
        If File.Exists(dossier_vcc & Title_video_textbox.Text & ".cia") Then My.Computer.FileSystem.RenameFile(dossier_vcc & Title_video_textbox.Text & ".cia", Title_video_textbox.Text & ".cia.bak")

        console_control = "Checked files ok ..."
        Control_label.Text = console_control

        ' The three inputs are checked in order, and the first missing one aborts before any tool
        ' runs.
        If File.Exists(dossier_vcc & "files\banner.png") Then

            console_control += Chr(13) & "Files banner.png -> ok"
            Control_label.Text = console_control

        Else

            console_control += Chr(13) & "Files banner.png -> no"
            Control_label.Text = console_control

            console_control += Chr(13) & "Conversion aborted"
            Control_label.Text = console_control

            Exit Sub

        End If

        If File.Exists(dossier_vcc & "files\icon.png") Then

            console_control += Chr(13) & "Files icon.png -> ok"
            Control_label.Text = console_control


        Else

            console_control += Chr(13) & "Files icon.png -> no"
            Control_label.Text = console_control

            console_control += Chr(13) & "Conversion aborted"
            Control_label.Text = console_control

            Exit Sub

        End If

        If File.Exists(dossier_vcc & "files\audio.wav") Then

            console_control += Chr(13) & "Files audio.wav -> ok"
            Control_label.Text = console_control


        Else

            console_control += Chr(13) & "Files audio.wav -> no"
            Control_label.Text = console_control

            console_control += Chr(13) & "Conversion aborted"
            Control_label.Text = console_control

            Exit Sub

        End If

        'Variables definitions
        Dim ErrorLevel As Integer
        Dim Argument_cmd As String
        Dim MyFiles() As String
        Dim indexfiles As Integer

        'mp4 video case
        If LCase(Name_video_TextBox.Text).Contains(".mp4") Then


            ' LCase makes "CLIP.MP4" match here. Any name without ".mp4", such as a .jpgv, takes
            ' the copy branch below.
            console_control += Chr(13) & "Starting video extraction through ffmpeg, please wait..."
            Control_label.Text = console_control

            'video extraction with ffmpeg


            'standard video case
            If Type_video_Bouton.Checked = False Then

                ' -r sets the frame rate and -qscale:v the JPEG quality. transpose=1 rotates 90
                ' degrees clockwise, -s scales to 240x400, and %1d numbers frames as output1.jpg,
                ' output2.jpg and so on. The video path is wrapped in Chr(34) quotes so spaces
                ' survive.
                Argument_cmd = "/C " & dossier_stuff & "ffmpeg -i " & Chr(34) & dossier_film & Chr(34) & " -r " & Frame_video_TextBox.Text & " -qscale:v " & Quality_video_TextBox.Text & " -vf " & Chr(34) & "transpose=1" & Chr(34) & " -s 240x400 " & Chr(34) & dossier_temp & "output%1d.jpg" & Chr(34)

                Launch_cmd(Argument_cmd, ErrorLevel)

                If Not ErrorLevel = 0 Then

                    console_control += Chr(13) & "An error occurred in ffmpeg, conversion aborted"
                    Control_label.Text = console_control

                    Exit Sub

                End If


                'video 3D case
            Else


                ' The 3D case runs the same extraction twice, into temp_left and then temp_right,
                ' and aborts if either run fails.
                Argument_cmd = "/C " & dossier_stuff & "ffmpeg -i " & Chr(34) & dossier_film & Chr(34) & " -r " & Frame_video_TextBox.Text & " -qscale:v " & Quality_video_TextBox.Text & " -vf " & Chr(34) & "transpose=1" & Chr(34) & " -s 240x400 " & Chr(34) & dossier_temp_l & "output%1d.jpg" & Chr(34)

                Launch_cmd(Argument_cmd, ErrorLevel)

                If Not ErrorLevel = 0 Then

                    console_control += Chr(13) & "An error occurred in ffmpeg, conversion aborted"
                    Control_label.Text = console_control

                    Exit Sub

                End If

                Argument_cmd = "/C " & dossier_stuff & "ffmpeg -i " & Chr(34) & dossier_film & Chr(34) & " -r " & Frame_video_TextBox.Text & " -qscale:v " & Quality_video_TextBox.Text & " -vf " & Chr(34) & "transpose=1" & Chr(34) & " -s 240x400 " & Chr(34) & dossier_temp_r & "output%1d.jpg" & Chr(34)

                Launch_cmd(Argument_cmd, ErrorLevel)

                If Not ErrorLevel = 0 Then

                    console_control += Chr(13) & "An error occurred in ffmpeg, conversion aborted"
                    Control_label.Text = console_control

                    Exit Sub

                End If

            End If

            'video optimization with jpegtran if selected
            If Extra_conv_bouton.Checked = True Then

                ' A failure in this pass is only logged; the conversion goes on with the frames as
                ' extracted.
                console_control += Chr(13) & "Starting video optimization through jpegtran, please wait..."
                Control_label.Text = console_control

                'standard video case
                If Type_video_Bouton.Checked = False Then


                    ' forfiles /s /m *.jpg runs the quoted command once per jpg under temp, with
                    ' @file expanding to each name. jpegtran writes its output over its input, so
                    ' the frames are optimized in place, and -copy none drops metadata. The \"
                    ' sequences are quotes escaped inside the /c string.
                    Argument_cmd = "/C " & lettre & " & cd " & dossier_stuff & "temp" & " & forfiles /s /m *.jpg /c " & Chr(34) & "cmd /c @\" & Chr(34) & dossier_stuff & "\jpegtran.exe\" & Chr(34) & " -copy none -optimize -outfile @file @file" & Chr(34)

                    Launch_cmd(Argument_cmd, ErrorLevel)

                    If Not ErrorLevel = 0 Then

                        console_control += Chr(13) & "An error occurred in video optimization"
                        Control_label.Text = console_control

                    End If

                    'video 3D case
                Else

                    ' The 3D frames are also made progressive, for each eye folder in turn.
                    Argument_cmd = "/C " & lettre & " & cd " & dossier_stuff & "temp_left" & " & forfiles /s /m *.jpg /c " & Chr(34) & "cmd /c @\" & Chr(34) & dossier_stuff & "\jpegtran.exe\" & Chr(34) & " -copy none -optimize -progressive -outfile @file @file" & Chr(34)

                    Launch_cmd(Argument_cmd, ErrorLevel)

                    Argument_cmd = "/C " & lettre & " & cd " & dossier_stuff & "temp_right" & " & forfiles /s /m *.jpg /c " & Chr(34) & "cmd /c @\" & Chr(34) & dossier_stuff & "\jpegtran.exe\" & Chr(34) & " -copy none -optimize -progressive -outfile @file @file" & Chr(34)

                    Launch_cmd(Argument_cmd, ErrorLevel)

                    If Not ErrorLevel = 0 Then

                        console_control += Chr(13) & "An error occurred in video optimization"
                        Control_label.Text = console_control

                    End If

                End If

            End If


            'audio extraction with ffmpeg
            console_control += Chr(13) & "Starting audio extraction through ffmpeg, please wait..."
            Control_label.Text = console_control


            ' Audio is encoded as Vorbis with 2 channels at 24000 Hz; -vn drops the video stream.
            ' The result goes to temp\audio.ogg in both 2D and 3D cases.
            Argument_cmd = "/C " & dossier_stuff & "ffmpeg -i " & Chr(34) & dossier_film & Chr(34) & " -acodec: libvorbis -ac 2 -ar 24000 -vn " & dossier_temp & "audio.ogg"

            Launch_cmd(Argument_cmd, ErrorLevel)

            If Not ErrorLevel = 0 Then

                console_control += Chr(13) & "An error occurred in ffmpeg, conversion aborted"
                Control_label.Text = console_control

                Exit Sub

            End If


            'encoding jpg frames to jpgv
            console_control += Chr(13) & "Encoding video to JPGV format..."
            Control_label.Text = console_control

            'look jpgv file

            If File.Exists(dossier_stuff & "output.jpgv.bak") Then File.Delete(dossier_stuff & "output.jpgv.bak")
            ' The previous output.jpgv is moved aside so that the existence check after encoding
            ' only sees a file this run produced.
            If File.Exists(dossier_stuff & "output.jpgv") Then My.Computer.FileSystem.RenameFile(dossier_stuff & "output.jpgv", "output.jpgv.bak")

            'standard video case
            If Type_video_Bouton.Checked = False Then

                ' The frame rate given to the encoder is the same value ffmpeg used with -r.
                Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & jpgv_encoder " & Frame_video_TextBox.Text

                Launch_cmd(Argument_cmd, ErrorLevel)

                If Not ErrorLevel = 0 Then

                    console_control += Chr(13) & "An error occurred in jpgv_encoder"
                    Control_label.Text = console_control

                    Exit Sub

                End If

            Else

                Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & jpgv_encoder_3d " & Frame_video_TextBox.Text

                Launch_cmd(Argument_cmd, ErrorLevel)

                If Not ErrorLevel = 0 Then

                    console_control += Chr(13) & "An error occurred in jpgv_encoder3d"
                    Control_label.Text = console_control

                    Exit Sub

                End If

            End If

            'erase temp files
            console_control += Chr(13) & "Deleting temp files.."
            Control_label.Text = console_control

            'look the jpgv file
            If File.Exists(dossier_vcc & "romfs\video.jpgv.bak") Then File.Delete(dossier_vcc & "romfs\video.jpgv.bak")
            ' The existing video.jpgv is renamed first because File.Move fails when the
            ' destination exists.
            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then My.Computer.FileSystem.RenameFile(dossier_vcc & "romfs\video.jpgv", "video.jpgv.bak")

            If File.Exists(dossier_stuff & "output.jpgv") Then

                ' 3dstool packs the romfs folder later, so the encoded video must be there before
                ' that step.
                System.IO.File.Move(dossier_stuff & "output.jpgv", dossier_vcc & "romfs\video.jpgv")

            Else

                console_control += Chr(13) & "Error output.jpgv dont find, conversion aborted"
                Control_label.Text = console_control

                Exit Sub

            End If

            'erase all temp files

            ' Get a list of files in the temp folder.
            MyFiles = Directory.GetFiles(dossier_temp)
            ' Delete the files.
            For indexfiles = 0 To UBound(MyFiles)
                ' GetFiles lists top-level files only, so subfolders are kept. For an empty folder
                ' UBound is -1 and the loop does not run.
                File.Delete(MyFiles(indexfiles))
            Next indexfiles

            'erase all temp_left & temp_right files if video 3d
            If Type_video_Bouton.Checked = True Then

                ' Get a list of files in the temp_left folder.
                MyFiles = Directory.GetFiles(dossier_temp_l)
                ' Delete the files.
                For indexfiles = 0 To UBound(MyFiles)
                    File.Delete(MyFiles(indexfiles))
                Next indexfiles


                ' Get a list of files in the temp_right folder.
                MyFiles = Directory.GetFiles(dossier_temp_r)
                ' Delete the files.
                For indexfiles = 0 To UBound(MyFiles)
                    File.Delete(MyFiles(indexfiles))
                Next indexfiles


            End If

        Else

            'look the jpgv file
            If File.Exists(dossier_vcc & "romfs\video.jpgv.bak") Then File.Delete(dossier_vcc & "romfs\video.jpgv.bak")
            ' File.Copy without overwrite fails when the destination exists, hence the rename
            ' above.
            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then My.Computer.FileSystem.RenameFile(dossier_vcc & "romfs\video.jpgv", "video.jpgv.bak")

            ' Every name without ".mp4", including one typed by hand, lands here. The chosen file
            ' is copied, so it stays in its original folder.
            System.IO.File.Copy(dossier_film, dossier_vcc & "romfs\video.jpgv")

        End If


        console_control += Chr(13) & "Creating icon and banner files..."
        Control_label.Text = console_control

        'creating banner.bin file

        'remane if banner.bin exist
        If File.Exists(dossier_vcc & "tmp\banner.bin.bak") Then File.Delete(dossier_vcc & "tmp\banner.bin.bak")
        ' banner.bin is backed up the same way; bannertool writes ../tmp relative to stuffs, i.e.
        ' the tmp folder under the base folder.
        If File.Exists(dossier_vcc & "tmp\banner.bin") Then My.Computer.FileSystem.RenameFile(dossier_vcc & "tmp\banner.bin", "banner.bin.bak")

        ' makebanner combines files\banner.png and files\audio.wav into tmp\banner.bin.
        Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & bannertool makebanner -i ../files/banner.png -a ../files/audio.wav -o ../tmp/banner.bin"

        Launch_cmd(Argument_cmd, ErrorLevel)

        If Not ErrorLevel = 0 Then

            console_control += Chr(13) & "An error occurred in bannertool, conversion aborted"
            Control_label.Text = console_control

            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then
                ' On failure the video in romfs is moved to saved.jpgv in the base folder,
                ' replacing any earlier one (True), so the encoded video is kept for a later run.
                My.Computer.FileSystem.MoveFile(dossier_vcc & "romfs\video.jpgv", dossier_vcc & "saved.jpgv", True)
            End If

            Exit Sub

        End If


        'Generating icon.bin

        If File.Exists(dossier_vcc & "tmp\icon.bin.bak") Then File.Delete(dossier_vcc & "tmp\icon.bin.bak")
        If File.Exists(dossier_vcc & "tmp\icon.bin") Then My.Computer.FileSystem.RenameFile(dossier_vcc & "tmp\icon.bin", "icon.bin.bak")

        ' makesmdh gets the title as both -s and -l and the author as -p, all unquoted, which is
        ' why those boxes turn spaces into underscores.
        Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & bannertool makesmdh -s " & Title_video_textbox.Text & " -l " & Title_video_textbox.Text & " -p " & Author_textbox.Text & " -i ../files/icon.png -o ../tmp/icon.bin"

        Launch_cmd(Argument_cmd, ErrorLevel)

        If Not ErrorLevel = 0 Then

            console_control += Chr(13) & "An error occurred in bannertool, conversion aborted"
            Control_label.Text = console_control

            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then
                My.Computer.FileSystem.MoveFile(dossier_vcc & "romfs\video.jpgv", dossier_vcc & "saved.jpgv", True)
            End If

            Exit Sub

        End If


        'Generating romfs.bin

        console_control += Chr(13) & "Creating romfs file..."
        Control_label.Text = console_control

        If File.Exists(dossier_vcc & "tmp\romfs.bin.bak") Then File.Delete(dossier_vcc & "tmp\romfs.bin.bak")
        If File.Exists(dossier_vcc & "tmp\romfs.bin") Then My.Computer.FileSystem.RenameFile(dossier_vcc & "tmp\romfs.bin", "romfs.bin.bak")

        ' 3dstool packs the romfs folder, which now holds video.jpgv, into tmp\romfs.bin.
        Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & 3dstool -cvtf romfs ../tmp/romfs.bin --romfs-dir ../romfs"

        Launch_cmd(Argument_cmd, ErrorLevel)

        If Not ErrorLevel = 0 Then

            console_control += Chr(13) & "An error occurred in 3dstool, conversion aborted"
            Control_label.Text = console_control

            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then
                My.Computer.FileSystem.MoveFile(dossier_vcc & "romfs\video.jpgv", dossier_vcc & "saved.jpgv", True)
            End If

            Exit Sub

        End If


        'creating cia file with makerom

        console_control += Chr(13) & "Building cia file..."
        Control_label.Text = console_control

        Dim cia_workaround As String = dossier_stuff & "cia_workaround.rsf"
        ' ToList reads the whole rsf before WriteAllLines reopens it. ReadLines alone is lazy, and
        ' the file would still be open for reading during the write.
        Dim lines_cia_workaround As List(Of String) = File.ReadLines(cia_workaround).ToList()
        ' Index 8 is the ninth line, so the rsf must have at least nine lines or this throws. An
        ' ID of "A3F08C" writes "0xA3F08C".
        lines_cia_workaround(8) = "  UniqueId                : 0x" & ID_textbox.Text
        System.IO.File.WriteAllLines(cia_workaround, lines_cia_workaround)

        ' makerom writes "<title>.cia" one level above stuffs, the base folder, which is the path
        ' backed up at the start.
        Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & makerom -f cia -o ../" & Chr(34) & Title_video_textbox.Text & Chr(34) & ".cia -elf lpp-3ds.elf -rsf cia_workaround.rsf -icon ../tmp/icon.bin -banner ../tmp/banner.bin -exefslogo -target t -romfs ../tmp/romfs.bin"

        Launch_cmd(Argument_cmd, ErrorLevel)

        If Not ErrorLevel = 0 Then

            console_control += Chr(13) & "an error occurred in makerom, conversion aborted"
            Control_label.Text = console_control

            If File.Exists(dossier_vcc & "romfs\video.jpgv") Then
                My.Computer.FileSystem.MoveFile(dossier_vcc & "romfs\video.jpgv", dossier_vcc & "saved.jpgv", True)
            End If

            Exit Sub

        End If

        'erase temp fils
        console_control += Chr(13) & "Deleting temp files..."
        Control_label.Text = console_control

        ' Get a list of files in the temp folder.
        MyFiles = Directory.GetFiles(dossier_vcc & "tmp\")
        ' Delete the files.
        For indexfiles = 0 To UBound(MyFiles)
            ' tmp is cleared only after makerom succeeds; on earlier failures its bin files stay.
            File.Delete(MyFiles(indexfiles))
        Next indexfiles

        ' On success romfs is emptied of the video, so saved.jpgv appears only after a failed
        ' packaging step.
        If File.Exists(dossier_vcc & "romfs\video.jpgv") Then File.Delete(dossier_vcc & "romfs\video.jpgv")

        console_control += Chr(13) & "Video converted successfully!"
        Control_label.Text = console_control


    End Sub

    ''' <summary>
    ''' Plays dossier_film with jpgv_player and blocks until the player exits; its exit code is not
    ''' checked.
    ''' </summary>
    Private Sub Watch_bouton_Click(sender As Object, e As EventArgs) Handles Watch_bouton.Click

        Dim Argument_cmd As String
        Dim ErrorLevel As Integer
        Argument_cmd = "/c " & lettre & " & cd " & dossier_stuff & " & jpgv_player " & Chr(34) & dossier_film & Chr(34)

        Launch_cmd(Argument_cmd, ErrorLevel)

    End Sub

    ''' <summary>
    ''' End stops the application immediately.
    ''' </summary>
    Private Sub Quit_bouton_Click(sender As Object, e As EventArgs) Handles Quit_bouton.Click

        End

    End Sub

End Class
