<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Boite_dialogue
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Boite_dialogue))
        Me.Type_video_Bouton = New System.Windows.Forms.CheckBox()
        Me.Name_video_TextBox = New System.Windows.Forms.TextBox()
        Me.Name_video_label = New System.Windows.Forms.Label()
        Me.Frame_video_label = New System.Windows.Forms.Label()
        Me.Frame_video_TextBox = New System.Windows.Forms.TextBox()
        Me.Quality_video_label = New System.Windows.Forms.Label()
        Me.Quality_video_TextBox = New System.Windows.Forms.TextBox()
        Me.Type_video_label = New System.Windows.Forms.Label()
        Me.Extra_conv_label = New System.Windows.Forms.Label()
        Me.Extra_conv_bouton = New System.Windows.Forms.CheckBox()
        Me.ID_label = New System.Windows.Forms.Label()
        Me.ID_textbox = New System.Windows.Forms.TextBox()
        Me.Title_label = New System.Windows.Forms.Label()
        Me.Title_video_textbox = New System.Windows.Forms.TextBox()
        Me.Author_label = New System.Windows.Forms.Label()
        Me.Author_textbox = New System.Windows.Forms.TextBox()
        Me.Generate_bouton = New System.Windows.Forms.Button()
        Me.Find_bouton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Enter_bouton = New System.Windows.Forms.Button()
        Me.Quit_bouton = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.Control_label = New System.Windows.Forms.Label()
        Me.Watch_bouton = New System.Windows.Forms.Button()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Type_video_Bouton
        '
        Me.Type_video_Bouton.Appearance = System.Windows.Forms.Appearance.Button
        Me.Type_video_Bouton.Location = New System.Drawing.Point(118, 34)
        Me.Type_video_Bouton.Name = "Type_video_Bouton"
        Me.Type_video_Bouton.Size = New System.Drawing.Size(207, 20)
        Me.Type_video_Bouton.TabIndex = 0
        Me.Type_video_Bouton.Text = "3d off"
        Me.Type_video_Bouton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Type_video_Bouton.UseVisualStyleBackColor = True
        '
        'Name_video_TextBox
        '
        Me.Name_video_TextBox.Location = New System.Drawing.Point(118, 60)
        Me.Name_video_TextBox.Name = "Name_video_TextBox"
        Me.Name_video_TextBox.Size = New System.Drawing.Size(176, 20)
        Me.Name_video_TextBox.TabIndex = 1
        '
        'Name_video_label
        '
        Me.Name_video_label.AutoSize = True
        Me.Name_video_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Name_video_label.Location = New System.Drawing.Point(13, 60)
        Me.Name_video_label.Name = "Name_video_label"
        Me.Name_video_label.Size = New System.Drawing.Size(69, 13)
        Me.Name_video_label.TabIndex = 2
        Me.Name_video_label.Text = "Video name :"
        '
        'Frame_video_label
        '
        Me.Frame_video_label.AutoSize = True
        Me.Frame_video_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Frame_video_label.Location = New System.Drawing.Point(13, 86)
        Me.Frame_video_label.Name = "Frame_video_label"
        Me.Frame_video_label.Size = New System.Drawing.Size(87, 13)
        Me.Frame_video_label.TabIndex = 4
        Me.Frame_video_label.Text = "Video framerate :"
        '
        'Frame_video_TextBox
        '
        Me.Frame_video_TextBox.Location = New System.Drawing.Point(118, 86)
        Me.Frame_video_TextBox.Name = "Frame_video_TextBox"
        Me.Frame_video_TextBox.Size = New System.Drawing.Size(207, 20)
        Me.Frame_video_TextBox.TabIndex = 3
        '
        'Quality_video_label
        '
        Me.Quality_video_label.AutoSize = True
        Me.Quality_video_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Quality_video_label.Location = New System.Drawing.Point(13, 112)
        Me.Quality_video_label.Name = "Quality_video_label"
        Me.Quality_video_label.Size = New System.Drawing.Size(73, 13)
        Me.Quality_video_label.TabIndex = 6
        Me.Quality_video_label.Text = "Video quality :"
        '
        'Quality_video_TextBox
        '
        Me.Quality_video_TextBox.Location = New System.Drawing.Point(118, 112)
        Me.Quality_video_TextBox.Name = "Quality_video_TextBox"
        Me.Quality_video_TextBox.Size = New System.Drawing.Size(207, 20)
        Me.Quality_video_TextBox.TabIndex = 4
        '
        'Type_video_label
        '
        Me.Type_video_label.AutoSize = True
        Me.Type_video_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Type_video_label.Location = New System.Drawing.Point(13, 34)
        Me.Type_video_label.Name = "Type_video_label"
        Me.Type_video_label.Size = New System.Drawing.Size(105, 13)
        Me.Type_video_label.TabIndex = 7
        Me.Type_video_label.Text = "Convert a 3D video :"
        '
        'Extra_conv_label
        '
        Me.Extra_conv_label.AutoSize = True
        Me.Extra_conv_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Extra_conv_label.Location = New System.Drawing.Point(12, 138)
        Me.Extra_conv_label.Name = "Extra_conv_label"
        Me.Extra_conv_label.Size = New System.Drawing.Size(99, 13)
        Me.Extra_conv_label.TabIndex = 9
        Me.Extra_conv_label.Text = "Extra compression :"
        '
        'Extra_conv_bouton
        '
        Me.Extra_conv_bouton.Appearance = System.Windows.Forms.Appearance.Button
        Me.Extra_conv_bouton.Location = New System.Drawing.Point(118, 138)
        Me.Extra_conv_bouton.Name = "Extra_conv_bouton"
        Me.Extra_conv_bouton.Size = New System.Drawing.Size(208, 20)
        Me.Extra_conv_bouton.TabIndex = 5
        Me.Extra_conv_bouton.Text = "OFF"
        Me.Extra_conv_bouton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Extra_conv_bouton.UseVisualStyleBackColor = True
        '
        'ID_label
        '
        Me.ID_label.AutoSize = True
        Me.ID_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.ID_label.Location = New System.Drawing.Point(13, 164)
        Me.ID_label.Name = "ID_label"
        Me.ID_label.Size = New System.Drawing.Size(61, 13)
        Me.ID_label.TabIndex = 11
        Me.ID_label.Text = "Unique ID :"
        '
        'ID_textbox
        '
        Me.ID_textbox.Location = New System.Drawing.Point(118, 164)
        Me.ID_textbox.Name = "ID_textbox"
        Me.ID_textbox.Size = New System.Drawing.Size(141, 20)
        Me.ID_textbox.TabIndex = 6
        '
        'Title_label
        '
        Me.Title_label.AutoSize = True
        Me.Title_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Title_label.Location = New System.Drawing.Point(13, 190)
        Me.Title_label.Name = "Title_label"
        Me.Title_label.Size = New System.Drawing.Size(91, 13)
        Me.Title_label.TabIndex = 13
        Me.Title_label.Text = "Title video name :"
        '
        'Title_video_textbox
        '
        Me.Title_video_textbox.Location = New System.Drawing.Point(118, 190)
        Me.Title_video_textbox.Name = "Title_video_textbox"
        Me.Title_video_textbox.Size = New System.Drawing.Size(207, 20)
        Me.Title_video_textbox.TabIndex = 8
        '
        'Author_label
        '
        Me.Author_label.AutoSize = True
        Me.Author_label.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Author_label.Location = New System.Drawing.Point(12, 216)
        Me.Author_label.Name = "Author_label"
        Me.Author_label.Size = New System.Drawing.Size(44, 13)
        Me.Author_label.TabIndex = 15
        Me.Author_label.Text = "Author :"
        '
        'Author_textbox
        '
        Me.Author_textbox.Location = New System.Drawing.Point(118, 216)
        Me.Author_textbox.Name = "Author_textbox"
        Me.Author_textbox.Size = New System.Drawing.Size(208, 20)
        Me.Author_textbox.TabIndex = 9
        '
        'Generate_bouton
        '
        Me.Generate_bouton.Location = New System.Drawing.Point(265, 164)
        Me.Generate_bouton.Name = "Generate_bouton"
        Me.Generate_bouton.Size = New System.Drawing.Size(60, 20)
        Me.Generate_bouton.TabIndex = 7
        Me.Generate_bouton.Text = "Generate"
        Me.Generate_bouton.UseVisualStyleBackColor = True
        '
        'Find_bouton
        '
        Me.Find_bouton.Location = New System.Drawing.Point(300, 60)
        Me.Find_bouton.Name = "Find_bouton"
        Me.Find_bouton.Size = New System.Drawing.Size(25, 20)
        Me.Find_bouton.TabIndex = 2
        Me.Find_bouton.Text = "..."
        Me.Find_bouton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Label1.Location = New System.Drawing.Point(16, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 18)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "VIDEO CHANNEL CREATOR"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Enter_bouton
        '
        Me.Enter_bouton.Location = New System.Drawing.Point(250, 454)
        Me.Enter_bouton.Name = "Enter_bouton"
        Me.Enter_bouton.Size = New System.Drawing.Size(75, 20)
        Me.Enter_bouton.TabIndex = 10
        Me.Enter_bouton.Text = "Convert"
        Me.Enter_bouton.UseVisualStyleBackColor = True
        '
        'Quit_bouton
        '
        Me.Quit_bouton.Location = New System.Drawing.Point(11, 454)
        Me.Quit_bouton.Name = "Quit_bouton"
        Me.Quit_bouton.Size = New System.Drawing.Size(75, 20)
        Me.Quit_bouton.TabIndex = 11
        Me.Quit_bouton.Text = "Quit"
        Me.Quit_bouton.UseVisualStyleBackColor = True
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.Filter = "*.mp4"
        Me.FileSystemWatcher1.NotifyFilter = CType(System.IO.NotifyFilters.FileName, System.IO.NotifyFilters)
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'Control_label
        '
        Me.Control_label.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Control_label.Location = New System.Drawing.Point(12, 242)
        Me.Control_label.Name = "Control_label"
        Me.Control_label.Size = New System.Drawing.Size(313, 209)
        Me.Control_label.TabIndex = 22
        Me.Control_label.Text = "Label2"
        '
        'Watch_bouton
        '
        Me.Watch_bouton.Location = New System.Drawing.Point(131, 454)
        Me.Watch_bouton.Name = "Watch_bouton"
        Me.Watch_bouton.Size = New System.Drawing.Size(75, 20)
        Me.Watch_bouton.TabIndex = 12
        Me.Watch_bouton.Text = "Watch video"
        Me.Watch_bouton.UseVisualStyleBackColor = True
        '
        'Boite_dialogue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(337, 481)
        Me.Controls.Add(Me.Watch_bouton)
        Me.Controls.Add(Me.Control_label)
        Me.Controls.Add(Me.Quit_bouton)
        Me.Controls.Add(Me.Enter_bouton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Find_bouton)
        Me.Controls.Add(Me.Generate_bouton)
        Me.Controls.Add(Me.Author_label)
        Me.Controls.Add(Me.Author_textbox)
        Me.Controls.Add(Me.Title_label)
        Me.Controls.Add(Me.Title_video_textbox)
        Me.Controls.Add(Me.ID_label)
        Me.Controls.Add(Me.ID_textbox)
        Me.Controls.Add(Me.Extra_conv_label)
        Me.Controls.Add(Me.Extra_conv_bouton)
        Me.Controls.Add(Me.Type_video_label)
        Me.Controls.Add(Me.Quality_video_label)
        Me.Controls.Add(Me.Quality_video_TextBox)
        Me.Controls.Add(Me.Frame_video_label)
        Me.Controls.Add(Me.Frame_video_TextBox)
        Me.Controls.Add(Me.Name_video_label)
        Me.Controls.Add(Me.Name_video_TextBox)
        Me.Controls.Add(Me.Type_video_Bouton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Boite_dialogue"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Assistant Video Channel Creator"
        Me.TopMost = True
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Type_video_Bouton As CheckBox
    Friend WithEvents Name_video_TextBox As TextBox
    Friend WithEvents Name_video_label As Label
    Friend WithEvents Frame_video_label As Label
    Friend WithEvents Quality_video_label As Label
    Friend WithEvents Quality_video_TextBox As TextBox
    Friend WithEvents Type_video_label As Label
    Friend WithEvents Extra_conv_label As Label
    Friend WithEvents Extra_conv_bouton As CheckBox
    Friend WithEvents ID_label As Label
    Friend WithEvents ID_textbox As TextBox
    Friend WithEvents Title_label As Label
    Friend WithEvents Title_video_textbox As TextBox
    Friend WithEvents Author_label As Label
    Friend WithEvents Author_textbox As TextBox
    Friend WithEvents Generate_bouton As Button
    Friend WithEvents Find_bouton As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Enter_bouton As Button
    Friend WithEvents Quit_bouton As Button
    Friend WithEvents FileSystemWatcher1 As IO.FileSystemWatcher
    Friend WithEvents Frame_video_TextBox As TextBox
    Friend WithEvents Control_label As Label
    Friend WithEvents Watch_bouton As Button
End Class
