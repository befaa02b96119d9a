Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 71)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(232, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Create a PDF file from a Word document"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(16, 103)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(232, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Create a PDF file from an image file"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(16, 135)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(232, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Create a PDF file from an Excel worksheet"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(16, 167)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(232, 23)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Create a PDF file from a PowerPoint file"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(16, 199)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(232, 23)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Create a PDF file from an Access report"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(16, 231)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(232, 23)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "Create a PDF file from a text file"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(16, 263)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(232, 23)
        Me.Button8.TabIndex = 7
        Me.Button8.Text = "Create a PDF file from a text file demo 2"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(16, 295)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(232, 23)
        Me.Button10.TabIndex = 8
        Me.Button10.Text = "Create PDF from multiple Access Reports"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(16, 327)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(232, 23)
        Me.Button11.TabIndex = 9
        Me.Button11.Text = "Create a PDF from many Excel worksheets"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 8)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(80, 23)
        Me.LinkLabel1.TabIndex = 11
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Buy Now"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(16, 359)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(232, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Create a PDF file from a Visio document"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(16, 388)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(232, 23)
        Me.Button9.TabIndex = 11
        Me.Button9.Text = "Create a PDF file from a Crystal Report"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(264, 71)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(296, 23)
        Me.Button12.TabIndex = 13
        Me.Button12.Text = "Create a PDF file from a Publisher file"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(264, 103)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(296, 23)
        Me.Button13.TabIndex = 14
        Me.Button13.Text = "Create a PDF file from multiple PostScript (PS) files"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(264, 135)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(296, 23)
        Me.Button14.TabIndex = 15
        Me.Button14.Text = "Create a PDF file from multiple AutoCAD drawings"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(264, 167)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(296, 23)
        Me.Button15.TabIndex = 16
        Me.Button15.Text = "Create a PDF file from multiple PDF files"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(264, 199)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(296, 23)
        Me.Button16.TabIndex = 17
        Me.Button16.Text = "Create a PDF file from an AutoCAD drawing"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(264, 231)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(296, 23)
        Me.Button17.TabIndex = 18
        Me.Button17.Text = "Create PNG image files from a PDF file"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(264, 263)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(296, 23)
        Me.Button18.TabIndex = 19
        Me.Button18.Text = "Create a PDF file from a PostScript (PS) file"
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(264, 295)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(296, 23)
        Me.Button19.TabIndex = 20
        Me.Button19.Text = "Create a PDF file from a web page URL"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(264, 327)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(296, 23)
        Me.Button20.TabIndex = 21
        Me.Button20.Text = "Create PDF with bookmarks, watermark, doc info, note"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(112, 8)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(154, 23)
        Me.LinkLabel2.TabIndex = 23
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "www.samplevendor.example"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(264, 359)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(296, 23)
        Me.Button21.TabIndex = 22
        Me.Button21.Text = "Create a PDF file from many PDFs in a directory"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(272, 8)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(60, 23)
        Me.LinkLabel3.TabIndex = 25
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "About"
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(264, 388)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(296, 23)
        Me.Button22.TabIndex = 23
        Me.Button22.Text = "Create a PDF file from a Snapshot (SNP) file"
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(264, 42)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(296, 23)
        Me.Button24.TabIndex = 12
        Me.Button24.Text = "Create PDF files 'on the fly' with the Document Class"
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(16, 42)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(232, 23)
        Me.Button23.TabIndex = 0
        Me.Button23.Text = "Create PDF form letters from database"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 420)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

End Class
