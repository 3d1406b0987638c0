Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents picBlue As System.Windows.Forms.PictureBox
    Friend WithEvents picRed As System.Windows.Forms.PictureBox
    Friend WithEvents PicYellow As System.Windows.Forms.PictureBox
    Friend WithEvents PicGreen As System.Windows.Forms.PictureBox
    Friend WithEvents PicOrange As System.Windows.Forms.PictureBox
    Friend WithEvents picPurple As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picCoverLarge As System.Windows.Forms.PictureBox
    Friend WithEvents picCoverSmall As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.picBlue = New System.Windows.Forms.PictureBox()
        Me.picRed = New System.Windows.Forms.PictureBox()
        Me.PicYellow = New System.Windows.Forms.PictureBox()
        Me.PicGreen = New System.Windows.Forms.PictureBox()
        Me.PicOrange = New System.Windows.Forms.PictureBox()
        Me.picPurple = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.picCoverLarge = New System.Windows.Forms.PictureBox()
        Me.picCoverSmall = New System.Windows.Forms.PictureBox()
        Me.MainMenu2 = New System.Windows.Forms.MainMenu()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem3.Text = "Menu"
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem5.Text = "New Game"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Easy"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Medium"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "Hard"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "About/Help"
        '
        'picBlue
        '
        Me.picBlue.Location = New System.Drawing.Point(16, 16)
        Me.picBlue.Size = New System.Drawing.Size(32, 32)
        Me.picBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picRed
        '
        Me.picRed.Location = New System.Drawing.Point(16, 56)
        Me.picRed.Size = New System.Drawing.Size(32, 32)
        Me.picRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicYellow
        '
        Me.PicYellow.Location = New System.Drawing.Point(16, 96)
        Me.PicYellow.Size = New System.Drawing.Size(32, 32)
        Me.PicYellow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicGreen
        '
        Me.PicGreen.Location = New System.Drawing.Point(56, 16)
        Me.PicGreen.Size = New System.Drawing.Size(32, 32)
        Me.PicGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicOrange
        '
        Me.PicOrange.Location = New System.Drawing.Point(56, 56)
        Me.PicOrange.Size = New System.Drawing.Size(32, 32)
        Me.PicOrange.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picPurple
        '
        Me.picPurple.Location = New System.Drawing.Point(56, 96)
        Me.picPurple.Size = New System.Drawing.Size(32, 32)
        Me.picPurple.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Nina", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 152)
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Nina", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Label2.Location = New System.Drawing.Point(88, 152)
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Label3.Location = New System.Drawing.Point(104, 24)
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label3.Visible = False
        '
        'picCoverLarge
        '
        Me.picCoverLarge.Image = CType(resources.GetObject("picCoverLarge.Image"), System.Drawing.Image)
        Me.picCoverLarge.Location = New System.Drawing.Point(64, 8)
        Me.picCoverLarge.Size = New System.Drawing.Size(240, 268)
        Me.picCoverLarge.Visible = False
        '
        'picCoverSmall
        '
        Me.picCoverSmall.Image = CType(resources.GetObject("picCoverSmall.Image"), System.Drawing.Image)
        Me.picCoverSmall.Location = New System.Drawing.Point(-32, -16)
        Me.picCoverSmall.Size = New System.Drawing.Size(176, 180)
        Me.picCoverSmall.Visible = False
        '
        'MainMenu2
        '
        Me.MainMenu2.MenuItems.Add(Me.MenuItem8)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem9)
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "OK"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "Help"
        '
        'Form1
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.picCoverSmall)
        Me.Controls.Add(Me.picCoverLarge)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picPurple)
        Me.Controls.Add(Me.PicOrange)
        Me.Controls.Add(Me.PicGreen)
        Me.Controls.Add(Me.PicYellow)
        Me.Controls.Add(Me.picRed)
        Me.Controls.Add(Me.picBlue)
        Me.Menu = Me.MainMenu2
        Me.Text = "Smart Simon"

    End Sub

End Class
