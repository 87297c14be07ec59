<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OnLineCalculator2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OnLineCalculator2))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ButtonBack = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonC = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonAC = New System.Windows.Forms.ToolStripButton
        Me.ButtonOne = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonTwo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonThree = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonPlus = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonSqrt = New System.Windows.Forms.ToolStripButton
        Me.ButtonFour = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonFive = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonSix = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonMinus = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonOneByX = New System.Windows.Forms.ToolStripButton
        Me.ButtonSeven = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonEight = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonNine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonMultiple = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonPercentage = New System.Windows.Forms.ToolStripButton
        Me.ButtonZero = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonDot = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonPlusMinus = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonDevide = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ButtonEquals = New System.Windows.Forms.ToolStripButton
        Me.Display = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.MDisplay = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ButtonBack, Me.ToolStripSeparator1, Me.ButtonC, Me.ToolStripSeparator2, Me.ButtonAC, Me.ButtonOne, Me.ToolStripSeparator3, Me.ButtonTwo, Me.ToolStripSeparator4, Me.ButtonThree, Me.ToolStripSeparator5, Me.ButtonPlus, Me.ToolStripSeparator6, Me.ButtonSqrt, Me.ButtonFour, Me.ToolStripSeparator7, Me.ButtonFive, Me.ToolStripSeparator11, Me.ButtonSix, Me.ToolStripSeparator10, Me.ButtonMinus, Me.ToolStripSeparator9, Me.ButtonOneByX, Me.ButtonSeven, Me.ToolStripSeparator8, Me.ButtonEight, Me.ToolStripSeparator12, Me.ButtonNine, Me.ToolStripSeparator13, Me.ButtonMultiple, Me.ToolStripSeparator14, Me.ButtonPercentage, Me.ButtonZero, Me.ToolStripSeparator15, Me.ButtonDot, Me.ToolStripSeparator16, Me.ButtonPlusMinus, Me.ToolStripSeparator17, Me.ButtonDevide, Me.ToolStripSeparator18, Me.ButtonEquals})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(6, -4)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(330, 302)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(325, 100)
        Me.ToolStripLabel1.Text = "       "
        '
        'ButtonBack
        '
        Me.ButtonBack.AutoSize = False
        Me.ButtonBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBack.ForeColor = System.Drawing.Color.Red
        Me.ButtonBack.Image = CType(resources.GetObject("ButtonBack.Image"), System.Drawing.Image)
        Me.ButtonBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(132, 30)
        Me.ButtonBack.Text = "&Back Space"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonC
        '
        Me.ButtonC.AutoSize = False
        Me.ButtonC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonC.ForeColor = System.Drawing.Color.Red
        Me.ButtonC.Image = CType(resources.GetObject("ButtonC.Image"), System.Drawing.Image)
        Me.ButtonC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonC.Name = "ButtonC"
        Me.ButtonC.Size = New System.Drawing.Size(90, 30)
        Me.ButtonC.Text = "&C"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonAC
        '
        Me.ButtonAC.AutoSize = False
        Me.ButtonAC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonAC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonAC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAC.ForeColor = System.Drawing.Color.Red
        Me.ButtonAC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonAC.Name = "ButtonAC"
        Me.ButtonAC.Size = New System.Drawing.Size(90, 30)
        Me.ButtonAC.Text = "&AC"
        Me.ButtonAC.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ButtonOne
        '
        Me.ButtonOne.AutoSize = False
        Me.ButtonOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonOne.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOne.ForeColor = System.Drawing.Color.Blue
        Me.ButtonOne.Image = CType(resources.GetObject("ButtonOne.Image"), System.Drawing.Image)
        Me.ButtonOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonOne.Name = "ButtonOne"
        Me.ButtonOne.Size = New System.Drawing.Size(60, 30)
        Me.ButtonOne.Text = "1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonTwo
        '
        Me.ButtonTwo.AutoSize = False
        Me.ButtonTwo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonTwo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTwo.ForeColor = System.Drawing.Color.Blue
        Me.ButtonTwo.Image = CType(resources.GetObject("ButtonTwo.Image"), System.Drawing.Image)
        Me.ButtonTwo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonTwo.Name = "ButtonTwo"
        Me.ButtonTwo.Size = New System.Drawing.Size(60, 30)
        Me.ButtonTwo.Text = "2"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonThree
        '
        Me.ButtonThree.AutoSize = False
        Me.ButtonThree.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonThree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonThree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThree.ForeColor = System.Drawing.Color.Blue
        Me.ButtonThree.Image = CType(resources.GetObject("ButtonThree.Image"), System.Drawing.Image)
        Me.ButtonThree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonThree.Name = "ButtonThree"
        Me.ButtonThree.Size = New System.Drawing.Size(60, 30)
        Me.ButtonThree.Text = "3"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.AutoSize = False
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonPlus
        '
        Me.ButtonPlus.AutoSize = False
        Me.ButtonPlus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonPlus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPlus.ForeColor = System.Drawing.Color.Red
        Me.ButtonPlus.Image = CType(resources.GetObject("ButtonPlus.Image"), System.Drawing.Image)
        Me.ButtonPlus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonPlus.Name = "ButtonPlus"
        Me.ButtonPlus.Size = New System.Drawing.Size(60, 30)
        Me.ButtonPlus.Text = "+"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.AutoSize = False
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonSqrt
        '
        Me.ButtonSqrt.AutoSize = False
        Me.ButtonSqrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonSqrt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonSqrt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonSqrt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSqrt.ForeColor = System.Drawing.Color.Blue
        Me.ButtonSqrt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSqrt.Name = "ButtonSqrt"
        Me.ButtonSqrt.Size = New System.Drawing.Size(60, 30)
        Me.ButtonSqrt.Text = "S&qrt"
        Me.ButtonSqrt.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ButtonFour
        '
        Me.ButtonFour.AutoSize = False
        Me.ButtonFour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonFour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFour.ForeColor = System.Drawing.Color.Blue
        Me.ButtonFour.Image = CType(resources.GetObject("ButtonFour.Image"), System.Drawing.Image)
        Me.ButtonFour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonFour.Name = "ButtonFour"
        Me.ButtonFour.Size = New System.Drawing.Size(60, 30)
        Me.ButtonFour.Text = "4"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.AutoSize = False
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonFive
        '
        Me.ButtonFive.AutoSize = False
        Me.ButtonFive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonFive.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFive.ForeColor = System.Drawing.Color.Blue
        Me.ButtonFive.Image = CType(resources.GetObject("ButtonFive.Image"), System.Drawing.Image)
        Me.ButtonFive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonFive.Name = "ButtonFive"
        Me.ButtonFive.Size = New System.Drawing.Size(60, 30)
        Me.ButtonFive.Text = "5"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.AutoSize = False
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonSix
        '
        Me.ButtonSix.AutoSize = False
        Me.ButtonSix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonSix.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSix.ForeColor = System.Drawing.Color.Blue
        Me.ButtonSix.Image = CType(resources.GetObject("ButtonSix.Image"), System.Drawing.Image)
        Me.ButtonSix.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSix.Name = "ButtonSix"
        Me.ButtonSix.Size = New System.Drawing.Size(60, 30)
        Me.ButtonSix.Text = "6"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.AutoSize = False
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonMinus
        '
        Me.ButtonMinus.AutoSize = False
        Me.ButtonMinus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonMinus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMinus.ForeColor = System.Drawing.Color.Red
        Me.ButtonMinus.Image = CType(resources.GetObject("ButtonMinus.Image"), System.Drawing.Image)
        Me.ButtonMinus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonMinus.Name = "ButtonMinus"
        Me.ButtonMinus.Size = New System.Drawing.Size(60, 30)
        Me.ButtonMinus.Text = "-"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.AutoSize = False
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonOneByX
        '
        Me.ButtonOneByX.AutoSize = False
        Me.ButtonOneByX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonOneByX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOneByX.ForeColor = System.Drawing.Color.Blue
        Me.ButtonOneByX.Image = CType(resources.GetObject("ButtonOneByX.Image"), System.Drawing.Image)
        Me.ButtonOneByX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonOneByX.Name = "ButtonOneByX"
        Me.ButtonOneByX.Size = New System.Drawing.Size(60, 30)
        Me.ButtonOneByX.Text = "1/&x"
        '
        'ButtonSeven
        '
        Me.ButtonSeven.AutoSize = False
        Me.ButtonSeven.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonSeven.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSeven.ForeColor = System.Drawing.Color.Blue
        Me.ButtonSeven.Image = CType(resources.GetObject("ButtonSeven.Image"), System.Drawing.Image)
        Me.ButtonSeven.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSeven.Name = "ButtonSeven"
        Me.ButtonSeven.Size = New System.Drawing.Size(60, 30)
        Me.ButtonSeven.Text = "7"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.AutoSize = False
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonEight
        '
        Me.ButtonEight.AutoSize = False
        Me.ButtonEight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonEight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEight.ForeColor = System.Drawing.Color.Blue
        Me.ButtonEight.Image = CType(resources.GetObject("ButtonEight.Image"), System.Drawing.Image)
        Me.ButtonEight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonEight.Name = "ButtonEight"
        Me.ButtonEight.Size = New System.Drawing.Size(60, 30)
        Me.ButtonEight.Text = "8"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.AutoSize = False
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonNine
        '
        Me.ButtonNine.AutoSize = False
        Me.ButtonNine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonNine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNine.ForeColor = System.Drawing.Color.Blue
        Me.ButtonNine.Image = CType(resources.GetObject("ButtonNine.Image"), System.Drawing.Image)
        Me.ButtonNine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonNine.Name = "ButtonNine"
        Me.ButtonNine.Size = New System.Drawing.Size(60, 30)
        Me.ButtonNine.Text = "9"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.AutoSize = False
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonMultiple
        '
        Me.ButtonMultiple.AutoSize = False
        Me.ButtonMultiple.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonMultiple.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMultiple.ForeColor = System.Drawing.Color.Red
        Me.ButtonMultiple.Image = CType(resources.GetObject("ButtonMultiple.Image"), System.Drawing.Image)
        Me.ButtonMultiple.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonMultiple.Name = "ButtonMultiple"
        Me.ButtonMultiple.Size = New System.Drawing.Size(60, 30)
        Me.ButtonMultiple.Text = "*"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.AutoSize = False
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonPercentage
        '
        Me.ButtonPercentage.AutoSize = False
        Me.ButtonPercentage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonPercentage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPercentage.ForeColor = System.Drawing.Color.Blue
        Me.ButtonPercentage.Image = CType(resources.GetObject("ButtonPercentage.Image"), System.Drawing.Image)
        Me.ButtonPercentage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonPercentage.Name = "ButtonPercentage"
        Me.ButtonPercentage.Size = New System.Drawing.Size(60, 30)
        Me.ButtonPercentage.Text = "%"
        '
        'ButtonZero
        '
        Me.ButtonZero.AutoSize = False
        Me.ButtonZero.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonZero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonZero.ForeColor = System.Drawing.Color.Blue
        Me.ButtonZero.Image = CType(resources.GetObject("ButtonZero.Image"), System.Drawing.Image)
        Me.ButtonZero.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonZero.Name = "ButtonZero"
        Me.ButtonZero.Size = New System.Drawing.Size(60, 30)
        Me.ButtonZero.Text = "0"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.AutoSize = False
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonDot
        '
        Me.ButtonDot.AutoSize = False
        Me.ButtonDot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonDot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDot.ForeColor = System.Drawing.Color.Blue
        Me.ButtonDot.Image = CType(resources.GetObject("ButtonDot.Image"), System.Drawing.Image)
        Me.ButtonDot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonDot.Name = "ButtonDot"
        Me.ButtonDot.Size = New System.Drawing.Size(60, 30)
        Me.ButtonDot.Text = "."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.AutoSize = False
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonPlusMinus
        '
        Me.ButtonPlusMinus.AutoSize = False
        Me.ButtonPlusMinus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonPlusMinus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPlusMinus.ForeColor = System.Drawing.Color.Blue
        Me.ButtonPlusMinus.Image = CType(resources.GetObject("ButtonPlusMinus.Image"), System.Drawing.Image)
        Me.ButtonPlusMinus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonPlusMinus.Name = "ButtonPlusMinus"
        Me.ButtonPlusMinus.Size = New System.Drawing.Size(60, 30)
        Me.ButtonPlusMinus.Text = "+/-"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.AutoSize = False
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonDevide
        '
        Me.ButtonDevide.AutoSize = False
        Me.ButtonDevide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonDevide.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDevide.ForeColor = System.Drawing.Color.Red
        Me.ButtonDevide.Image = CType(resources.GetObject("ButtonDevide.Image"), System.Drawing.Image)
        Me.ButtonDevide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonDevide.Name = "ButtonDevide"
        Me.ButtonDevide.Size = New System.Drawing.Size(60, 30)
        Me.ButtonDevide.Text = "/"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.AutoSize = False
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 30)
        '
        'ButtonEquals
        '
        Me.ButtonEquals.AutoSize = False
        Me.ButtonEquals.BackColor = System.Drawing.Color.Transparent
        Me.ButtonEquals.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ButtonEquals.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonEquals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEquals.ForeColor = System.Drawing.Color.Red
        Me.ButtonEquals.Image = CType(resources.GetObject("ButtonEquals.Image"), System.Drawing.Image)
        Me.ButtonEquals.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonEquals.Name = "ButtonEquals"
        Me.ButtonEquals.Size = New System.Drawing.Size(60, 30)
        Me.ButtonEquals.Text = "="
        '
        'Display
        '
        Me.Display.BackColor = System.Drawing.Color.White
        Me.Display.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Display.Location = New System.Drawing.Point(6, 46)
        Me.Display.Name = "Display"
        Me.Display.Size = New System.Drawing.Size(323, 22)
        Me.Display.TabIndex = 4
        Me.Display.Text = "0.00"
        Me.Display.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DarkGray
        Me.Label1.Location = New System.Drawing.Point(-2, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(495, 1)
        Me.Label1.TabIndex = 5
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DarkGray
        Me.Label2.Location = New System.Drawing.Point(-2, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(495, 1)
        Me.Label2.TabIndex = 6
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.DarkGray
        Me.Label3.Location = New System.Drawing.Point(-2, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(495, 1)
        Me.Label3.TabIndex = 7
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DarkGray
        Me.Label4.Location = New System.Drawing.Point(-2, 197)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(495, 1)
        Me.Label4.TabIndex = 8
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkGray
        Me.Label5.Location = New System.Drawing.Point(-2, 230)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(495, 1)
        Me.Label5.TabIndex = 9
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.DarkGray
        Me.Label6.Location = New System.Drawing.Point(-2, 263)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(495, 1)
        Me.Label6.TabIndex = 10
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MDisplay
        '
        Me.MDisplay.BackColor = System.Drawing.Color.White
        Me.MDisplay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MDisplay.ForeColor = System.Drawing.Color.Blue
        Me.MDisplay.Location = New System.Drawing.Point(6, 27)
        Me.MDisplay.Name = "MDisplay"
        Me.MDisplay.Size = New System.Drawing.Size(323, 16)
        Me.MDisplay.TabIndex = 11
        Me.MDisplay.Text = "0.00  ( + )"
        Me.MDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(5, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(325, 43)
        Me.Label7.TabIndex = 12
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OnLineCalculator2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(336, 292)
        Me.Controls.Add(Me.MDisplay)
        Me.Controls.Add(Me.Display)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "OnLineCalculator2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonAC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonTwo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonThree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonPlus As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonSqrt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonFour As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonFive As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonSix As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonMinus As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonOneByX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonSeven As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonEight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonNine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonMultiple As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonPercentage As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonZero As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonDot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonPlusMinus As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonDevide As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonEquals As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Display As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MDisplay As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
