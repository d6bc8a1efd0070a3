''' <summary>The window's defaults, the choice of the video, the ID and the field rules.</summary>
Public Class WindowTests

    <Fact>
    Public Sub Start_OpensWithItsDefaults()
        Dim window = NewWindow()
        ' With no path given, the load-time dialog is cancelled.
        window.Show()

        Assert.Equal("27", window.Control("Frame_video_TextBox").Text)
        Assert.Equal("1", window.Control("Quality_video_TextBox").Text)
        ' Six characters drawn from A to F and 0 to 8, so a 9 never appears.
        Assert.Matches("^[A-F0-8]{6}$", window.Control("ID_textbox").Text)
        ' The author defaults to the name of the signed-in user.
        Assert.Equal(Environment.UserName, window.Control("Author_textbox").Text)
        Assert.Equal("video", window.Control("Title_video_textbox").Text)
        Assert.Equal("Welcome", window.Control("Control_label").Text)
    End Sub

    <Fact>
    Public Sub Choose_CancelGivesVideoMp4_AndAJpgvSwitchesToUpdate()
        Dim window = NewWindow()
        window.Show()
        ' Cancelling leaves video.mp4 as the name and keeps the window in Convert mode, with Watch
        ' hidden.
        Assert.Equal("video.mp4", window.Control("Name_video_TextBox").Text)
        Assert.Equal("Convert", window.Control("Enter_bouton").Text)
        Assert.False(window.Control("Watch_bouton").Visible)

        File.WriteAllText(Base & "files/chosen.jpgv", "JPGV 27 1 2D")
        ' The dialog that Find_bouton_Click opens is answered with the .jpgv path.
        window.Click("Find_bouton_Click", Base & "files/chosen.jpgv")
        Assert.Equal("chosen.jpgv", window.Control("Name_video_TextBox").Text)
        Assert.Equal("Update", window.Control("Enter_bouton").Text)
        Assert.True(window.Control("Watch_bouton").Visible)
    End Sub

    <Fact>
    Public Sub Generate_GivesSixCharactersFromAToFAndZeroToEight()
        Dim window = NewWindow()
        ' Thirty clicks sample the random output; one stray character in any position fails the
        ' test.
        For i = 1 To 30
            window.Click("Generate_bouton_Click")
            Assert.Matches("^[A-F0-8]{6}$", window.Control("ID_textbox").Text)
        Next
    End Sub

    <Fact>
    Public Sub Fields_TogglesRelabel_AndKeysAreFiltered()
        Dim window = NewWindow()
        Dim threeD = CType(window.Control("Type_video_Bouton"), CheckBox)
        ' Setting Checked raises the form's own change handler, so the relabelling works without
        ' Show.
        threeD.Checked = True
        Assert.Equal("3D ON", threeD.Text)
        threeD.Checked = False
        Assert.Equal("3D OFF", threeD.Text)
        Dim extra = CType(window.Control("Extra_conv_bouton"), CheckBox)
        extra.Checked = True
        Assert.Equal("ON", extra.Text)
        extra.Checked = False
        Assert.Equal("OFF", extra.Text)

        For Each handler In {"Quality_video_TextBox_KeyPress", "Frame_video_TextBox_KeyPress"}
            Assert.Equal("7", window.KeyPress(handler, "7"c))
            ' Backspace passes through so that digits can still be erased.
            Assert.Equal(Chr(8), window.KeyPress(handler, Chr(8)))
            Assert.Equal("", window.KeyPress(handler, "a"c))
            ' "/" is the character just before "0", which tests the lower edge of the digit
            ' filter.
            Assert.Equal("", window.KeyPress(handler, "/"c))
        Next
        ' A space typed in the title or author field becomes an underscore.
        Assert.Equal("_", window.KeyPress("Title_video_textbox_KeyPress", " "c))
        Assert.Equal("_", window.KeyPress("Author_textbox_KeyPress", " "c))
    End Sub

    <Fact>
    Public Sub Fields_LeavingAFieldPutsItInRange()
        Dim window = NewWindow()
        window.Show()
        ' Each triple gives the field, the text typed and the text after leaving it: "45" becomes
        ' 32, the highest quality; "00" and empty become 1; an empty frame field returns to 27.
        For Each leave In {
                ({"Quality_video_TextBox", "45", "32"}), ({"Quality_video_TextBox", "00", "1"}),
                ({"Quality_video_TextBox", "", "1"}), ({"Quality_video_TextBox", "12", "12"}),
                ({"Frame_video_TextBox", "", "27"}), ({"Frame_video_TextBox", "30", "30"}),
                ({"Title_video_textbox", "", "Video"}), ({"Title_video_textbox", "my clip", "my_clip"}),
                ({"Author_textbox", "", "Author"}), ({"Author_textbox", "a b", "a_b"}),
                ({"Name_video_TextBox", "", "Video.mp4"})}
            window.Control(leave(0)).Text = leave(1)
            ' Each field's Leave handler is named after the field followed by "_Leave".
            window.Click(leave(0) & "_Leave")
            Assert.Equal(leave(2), window.Control(leave(0)).Text)
        Next
    End Sub

End Class
