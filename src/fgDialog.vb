' Builds a borderless, topmost modal input dialog at run time from calls made by the host program.
' The host sets a title with dInit and adds up to eight labelled controls through the dXxx
' methods. Each of those methods creates a nested wrapper class that assembles a panel, stacks it
' on plnMain at intControlsTop and stores it under the caller's ctrNr in an array for that kind of
' control. ButtonStyle picks a button row, and ShowDialog sizes the form to the stacked panels,
' shows it modally and returns the DialogResult set by the clicked button. The getter and setter
' methods reach the wrapped controls by the same ctrNr, before or after the dialog is shown.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class fgDialog

#Region "Dialog Vars"
    'Private Variablen
    Private pt As Point = Point.Empty
    ''' <summary>
    ''' Pen width for the painted frame border. InitializeComponent sets it to 2, and the
    ''' Borderthick setter keeps it above zero.
    ''' </summary>
    Private intBorderthick As Int32
    ''' <summary>
    ''' Colour of that border. It is black after InitializeComponent until BorderColor is set.
    ''' </summary>
    Private cBorderColor As Color

    ''' <summary>
    ''' When True, frmMain_Paint draws the border. InitializeComponent sets it True.
    ''' </summary>
    Private xBorder As Boolean
    ''' <summary>
    ''' Gates the drag handlers. While it is False, MouseDown never records a grab point, so
    ''' MouseMove does nothing.
    ''' </summary>
    Private xMovable As Boolean

    Private MousPosX As Int32
    Private MousPosY As Int32
#End Region

#Region "Controls Vars"
    ''' <summary>
    ''' Number of controls added so far, counted across all kinds together, so eight text boxes
    ''' leave no room for a label. Each add method increments it and returns the new count.
    ''' </summary>
    Private intControls As Int32
    ''' <summary>
    ''' Y position for the next control panel on plnMain. It starts at 25, just below the 22-pixel
    ''' title label, grows by each panel's height, and becomes the base dialog height in ShowDialog.
    ''' </summary>
    Private intControlsTop As Integer = 25
    ''' <summary>
    ''' Caps intControls at 8. Used as an array bound, it also gives each per-kind array nine slots,
    ''' indices 0 to 8, which is the range every ctrNr argument must fall in.
    ''' </summary>
    Private Const intMaxControls = 8

    ''' <summary>
    ''' Set by the button and close-box handlers, and returned by ShowDialog as its integer value.
    ''' </summary>
    Private bDialogReturn As System.Windows.Forms.DialogResult
#End Region

#Region "Controls"
    'Klassen
    Private Float(intMaxControls) As _clsFloat
    ''' <summary>
    ''' Each array is indexed by the caller's ctrNr, not by insertion order. Reusing a ctrNr
    ''' replaces the array entry but leaves the earlier panel on plnMain.
    ''' </summary>
    Private NumUpDown(intMaxControls) As _clsNumUpDown
    Private Textbox(intMaxControls) As _clsTextbox
    Private ComboBox(intMaxControls) As _clsComboBox
    Private ListBox(intMaxControls) As _clsListBox
    Private RadioButton(intMaxControls) As _clsRadioButton
    Private CheckBox(intMaxControls) As _clsCheckBox
    Private Label(intMaxControls) As _clsLabel
    Private DateTime(intMaxControls) As _clsDateTime

    ''' <summary>
    ''' Matches the 40-pixel height of pnlButtons. ShowDialog adds it to the form height only when a
    ''' button style is set.
    ''' </summary>
    Private intButtonsHeight As Int32 = 40
#End Region

#Region "Dialog Buttons"
    ''' <summary>
    ''' A value of -1 means no buttons. ShowDialog skips the whole button block while btnStyle is
    ''' negative, and the MsgBoxStyle values below are all non-negative.
    ''' </summary>
    Private btnStyle As Int32 = -1

    ''' <summary>
    ''' These values follow the MsgBoxStyle numbering and are what ButtonStyle expects.
    ''' </summary>
    Public btnYesNo As Int32 = MsgBoxStyle.YesNo
    Public btnYesNoCancel As Int32 = MsgBoxStyle.YesNoCancel
    Public btnOkOnly As Int32 = MsgBoxStyle.OkOnly
    Public btnOkCancel As Int32 = MsgBoxStyle.OkCancel
#End Region

#Region "DateTimeFormat"
    ''' <summary>
    ''' Pass one of these to dDateTime to choose how the picker displays its value.
    ''' </summary>
    Public dDateTimeShort As System.Windows.Forms.DateTimePickerFormat = DateTimePickerFormat.Short
    Public dDateTimeLong As System.Windows.Forms.DateTimePickerFormat = DateTimePickerFormat.Long
    Public dDateTimeTime As System.Windows.Forms.DateTimePickerFormat = DateTimePickerFormat.Time
#End Region

    ''' <summary>
    ''' Culture name, such as de-DE, that the constructor compares exactly.
    ''' </summary>
    Private strLanguage As String
    Private cYES, cNO As String
    Private cCancel As String
    Private cOK As String
    ''' <summary>
    ''' True on any platform other than Windows CE. frmMain_Paint uses it to choose how far to inset
    ''' the border rectangle.
    ''' </summary>
    Private cPC As Boolean = IsDesktopWindows


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Chooses the button captions from the current culture before building the form, then hooks
    ''' the MouseDown handler that starts a drag. MouseMove and MouseUp are wired through Handles
    ''' clauses instead.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' CultureInfo.ToString yields the culture name, for example de-DE.
        strLanguage = System.Globalization.CultureInfo.CurrentCulture.ToString

        ' Only the exact names de-DE, it-IT and fr-FR get translated captions. A regional variant
        ' such as de-AT or fr-CA falls through to the English Case Else.
        Select Case strLanguage
            Case "de-DE"
                cYES = "Ja"
                cNO = "Nein"
                cCancel = "Abbruch"
                cOK = "OK"
            Case "it-IT"
                cYES = "Si"
                cNO = "No"
                cCancel = "Cancella"
                cOK = "OK"
            Case "fr-FR"
                cYES = "Oui"
                cNO = "Non"
                cCancel = "Abandon"
                cOK = "OK"
            Case Else
                cYES = "Yes"
                cNO = "No"
                cCancel = "Cancel"
                cOK = "OK"
        End Select

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler plnMain.MouseDown, AddressOf plnMain_MouseDown
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Disposing the form also disposes its child controls, including every panel the add
        ' methods placed on plnMain.
        frmMain.Dispose()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.frmMain = New System.Windows.Forms.Form
        Me.plnMain = New System.Windows.Forms.Panel
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.lblDialogTitel = New System.Windows.Forms.Label
        Me.closeBox = New System.Windows.Forms.PictureBox
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.plnMain.SuspendLayout()
        Me.frmMain.SuspendLayout()
        '
        'lblDialogTitel
        '
        Me.lblDialogTitel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblDialogTitel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDialogTitel.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblDialogTitel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblDialogTitel.Location = New System.Drawing.Point(0, 0)
        Me.lblDialogTitel.Name = "lblDialogTitel"
        Me.lblDialogTitel.Size = New System.Drawing.Size(228, 22)
        Me.lblDialogTitel.Text = "Dialog"
        Me.lblDialogTitel.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'closeBox
        '
        Me.closeBox.Image = My.Resources.Resources.x
        Me.closeBox.Location = New System.Drawing.Point(210, 3)
        Me.closeBox.Name = "closeBox"
        Me.closeBox.Size = New System.Drawing.Size(16, 16)
        Me.closeBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btn1
        '
        Me.btn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn1.Location = New System.Drawing.Point(10, 10)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(60, 23)
        Me.btn1.TabIndex = 2
        Me.btn1.Text = "btn1"
        '
        'btn2
        '
        Me.btn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2.Location = New System.Drawing.Point(80, 10)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(60, 23)
        Me.btn2.TabIndex = 3
        Me.btn2.Text = "btn2"
        '
        'btn3
        '
        Me.btn3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3.Location = New System.Drawing.Point(150, 10)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(60, 23)
        Me.btn3.TabIndex = 3
        Me.btn3.Text = "btn3"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btn1)
        Me.pnlButtons.Controls.Add(Me.btn2)
        Me.pnlButtons.Controls.Add(Me.btn3)
        Me.pnlButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Location = New System.Drawing.Point(1, 59)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(228, 40)
        Me.pnlButtons.BringToFront()
        Me.pnlButtons.Visible = False
        '
        'plnMain
        '
        Me.plnMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.plnMain.Location = New System.Drawing.Point(1, 1)
        Me.plnMain.Name = "plnMain"
        Me.plnMain.Size = New System.Drawing.Size(228, 98)
        Me.plnMain.Controls.Add(Me.pnlButtons)
        Me.plnMain.Controls.Add(Me.lblDialogTitel)
        Me.plnMain.Controls.Add(Me.closeBox)
        '
        'frmMain
        '
        Me.frmMain.AutoScroll = False
        Me.frmMain.MaximizeBox = False
        Me.frmMain.ControlBox = False
        Me.frmMain.TopMost = True
        Me.frmMain.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.frmMain.ClientSize = New System.Drawing.Size(230, 100)
        Me.frmMain.Location = New System.Drawing.Point(5, 50)
        Me.frmMain.Controls.Add(Me.plnMain)
        Me.closeBox.BringToFront()
        '
        'frmDialog
        '
        Me.intBorderthick = 2
        Me.xBorder = True
        Me.cBorderColor = System.Drawing.Color.Black
        Me.xMovable = True
        Me.frmMain.Name = "frmMain"
        Me.frmMain.Text = "Dialog"
        Me.pnlButtons.ResumeLayout(False)
        Me.plnMain.ResumeLayout(False)
        Me.frmMain.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' The dialog window is a separate Form held in this field, not this class itself.
    ''' InitializeComponent builds it without a border or control box and keeps it topmost.
    ''' </summary>
    Friend WithEvents frmMain As System.Windows.Forms.Form
    ''' <summary>
    ''' Anchored on all four sides, this panel grows with the form height that ShowDialog sets. It
    ''' hosts the title, the close box, the button panel and every added control panel.
    ''' </summary>
    Friend WithEvents plnMain As System.Windows.Forms.Panel
    Friend WithEvents lblDialogTitel As System.Windows.Forms.Label
    ''' <summary>
    ''' Clicking this box closes the dialog with a Cancel result.
    ''' </summary>
    Friend WithEvents closeBox As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Anchored to the bottom of plnMain, this 40-pixel panel follows plnMain's bottom edge as it
    ''' grows, so the buttons end up below the stacked controls.
    ''' </summary>
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    ''' <summary>
    ''' btn1 is Yes or OK, btn2 is No or Cancel, and btn3 is Cancel. Their click handlers map each
    ''' one to a DialogResult according to btnStyle.
    ''' </summary>
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button

#End Region

#Region "Dialog Controls"
#Region "NumericUpDown"
    ''' <summary>
    ''' Creates a labelled NumericUpDown panel limited to intMin..intMax, stacks it and stores it
    ''' under ctrNr. Once eight controls exist, nothing is added and the function falls through,
    ''' returning 0, the Int32 default, instead of a count.
    ''' </summary>
    Public Function dNumUpDown _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String, _
    ByVal intMin As Int32, _
    ByVal intMax As Int32 _
    ) As Int32

        If intControls < intMaxControls Then
            NumUpDown(ctrNr) = New _clsNumUpDown(strPrompt, intMin, intMax)
            plnMain.Controls.Add(NumUpDown(ctrNr).ControlRef)

            NumUpDown(ctrNr).ControlRef.Left = 1
            ' Example: the first control lands at Top 25, and its 25-high panel moves
            ' intControlsTop to 50 for the next control.
            NumUpDown(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += NumUpDown(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dNumUpDownGetValue _
    (ByVal ctrNr As Int32 _
    ) As String
        ' Value is an Int32, so returning it as a String converts it with the current culture.
        Return NumUpDown(ctrNr).Value
    End Function
    Public Sub dNumUpDownSetValue _
    (ByVal ctrNr As Int32, _
    ByVal intNum As Int32 _
    )
        ' Setting NumericUpDown.Value outside Minimum..Maximum throws ArgumentOutOfRangeException,
        ' so intNum must fit the range given to dNumUpDown.
        NumUpDown(ctrNr).Value = intNum
    End Sub

    ''' <summary>
    ''' Wraps a label and a NumericUpDown in a 25-high panel. The outer class uses only ControlRef
    ''' and Value.
    ''' </summary>
    Private Class _clsNumUpDown
        Public Sub New _
        (ByVal strPrompt As String, _
        ByVal intMin As Int32, _
        ByVal intMax As Int32 _
        )
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            lblNumUpDown.Text = strPrompt
            ' The control starts with its default range. When the new Minimum is above the current
            ' value of 0, the control raises the value to that minimum.
            NumUpDown.Minimum = intMin
            NumUpDown.Maximum = intMax

        End Sub

        Public Property Value As Int32
            Get
                ' NumericUpDown.Value is a Decimal. Convert.ToInt32 rounds a fraction to the
                ' nearest integer, with halves going to even, so 2.5 gives 2.
                Return Convert.ToInt32(NumUpDown.Value)
            End Get
            Set(ByVal NumUpDownValue As Int32)
                NumUpDown.Value = NumUpDownValue
            End Set
        End Property

        ''' <summary>
        ''' Exposes the container panel so the outer class can add and position the label and input
        ''' as one unit.
        ''' </summary>
        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnNumUpDown
            End Get
        End Property

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnNumUpDown.Dispose()
        End Sub
        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnNumUpDown = New System.Windows.Forms.Panel
            Me.lblNumUpDown = New System.Windows.Forms.Label
            Me.NumUpDown = New System.Windows.Forms.NumericUpDown
            Me.plnNumUpDown.SuspendLayout()

            '
            'plnNumUpDown
            '
            Me.plnNumUpDown.Controls.Add(Me.lblNumUpDown)
            Me.plnNumUpDown.Controls.Add(Me.NumUpDown)
            Me.plnNumUpDown.Location = New System.Drawing.Point(0, 0)
            Me.plnNumUpDown.Name = "plnNumUpDown"
            Me.plnNumUpDown.Size = New System.Drawing.Size(228, 25)
            '
            'lblNumUpDown
            '
            Me.lblNumUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblNumUpDown.Location = New System.Drawing.Point(4, 0)
            Me.lblNumUpDown.Name = "lblNumUpDown"
            Me.lblNumUpDown.Size = New System.Drawing.Size(110, 22)
            Me.lblNumUpDown.Text = "NumUpDown:"
            '
            'NumUpDown
            '
            Me.NumUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.NumUpDown.Location = New System.Drawing.Point(124, 0)
            Me.NumUpDown.Name = "NumericUpDown1"
            Me.NumUpDown.Size = New System.Drawing.Size(100, 22)
            Me.NumUpDown.TabIndex = 1
            Me.plnNumUpDown.ResumeLayout(False)

        End Sub

        Friend WithEvents plnNumUpDown As System.Windows.Forms.Panel
        Friend WithEvents lblNumUpDown As System.Windows.Forms.Label
        Friend WithEvents NumUpDown As System.Windows.Forms.NumericUpDown

    End Class
#End Region

#Region "Float"
    ''' <summary>
    ''' Adds a text box that _fgTextBox limits to signed decimal input. After the box loses focus,
    ''' the text is shown with nDecimals places; the default of 0 leaves the text as typed.
    ''' </summary>
    Public Function dFloat _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String, _
   Optional ByVal nDecimals As Int32 = 0 _
   ) As Int32
        If intControls < intMaxControls Then
            Float(ctrNr) = New _clsFloat(strPrompt, nDecimals)
            plnMain.Controls.Add(Float(ctrNr).ControlRef)

            Float(ctrNr).ControlRef.Left = 1
            Float(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += Float(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dFloatGetValue _
    (ByVal ctrNr As Int32 _
    ) As String
        ' Returns the raw text, not a number, so callers must parse it in the current culture's
        ' format.
        Return Float(ctrNr).Value
    End Function
    Public Sub dFloatSetValue _
    (ByVal ctrNr As Int32, _
    ByVal Num As String _
    )
        ' Setting the text skips the keypress filter. Reformatting happens only on the box's
        ' Validated event, so Num is shown exactly as given.
        Float(ctrNr).Value = Num
    End Sub

    Private Class _clsFloat

        ''' <summary>
        ''' Number of places after the separator, taken from dFloat's nDecimals.
        ''' </summary>
        Private intDecimals As Int32

        Public Sub New _
        (ByVal strPrompt As String, _
        ByVal nDecimals As Int32 _
        )
            ' Assigned before InitializeComponent on purpose, because that method reads it for the
            ' initial text and for the wrapper's Decimals. Moving this line below the call would
            ' leave both at 0.
            intDecimals = nDecimals

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            lblFloat.Text = strPrompt

        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnFloat
            End Get
        End Property
        Public Property Value As String
            Get
                Return txtFloat.Text
            End Get
            Set(ByVal FloatValue As String)
                txtFloat.Text = FloatValue
            End Set
        End Property

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnFloat.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnFloat = New System.Windows.Forms.Panel
            Me.lblFloat = New System.Windows.Forms.Label
            Me.txtFloat = New System.Windows.Forms.TextBox
            Me.fgtxtFloat = New _fgTextBox(txtFloat)
            Me.plnFloat.SuspendLayout()

            '
            'plnFloat
            '
            Me.plnFloat.Controls.Add(Me.lblFloat)
            Me.plnFloat.Controls.Add(Me.txtFloat)
            Me.plnFloat.Location = New System.Drawing.Point(0, 0)
            Me.plnFloat.Name = "plnFloat"
            Me.plnFloat.Size = New System.Drawing.Size(228, 25)
            '
            'lblFloat
            '
            Me.lblFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblFloat.Location = New System.Drawing.Point(4, 0)
            Me.lblFloat.Name = "lblFloat"
            Me.lblFloat.Size = New System.Drawing.Size(110, 21)
            Me.lblFloat.Text = "Float:"
            '
            'txtFloat
            '
            Me.txtFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtFloat.Location = New System.Drawing.Point(124, 0)
            Me.txtFloat.Name = "txtFloat"
            Me.txtFloat.Size = New System.Drawing.Size(100, 21)
            Me.txtFloat.TabIndex = 1
            ' The box starts at 0 with intDecimals places, such as 0.00 or 0,00 by culture.
            Me.txtFloat.Text = 0.ToString("F" & intDecimals.ToString)

            '
            'fgtxtFloat
            '
            Me.fgtxtFloat.OnlyDecimal = True
            Me.fgtxtFloat.Decimals = intDecimals
            Me.fgtxtFloat.AllowNegative = True

            Me.plnFloat.ResumeLayout(False)

        End Sub

        Friend WithEvents plnFloat As System.Windows.Forms.Panel
        Friend WithEvents lblFloat As System.Windows.Forms.Label
        Friend WithEvents txtFloat As System.Windows.Forms.TextBox
        ''' <summary>
        ''' Wraps txtFloat and handles its KeyPress, KeyDown and Validated events, so input is
        ''' filtered for as long as the box exists.
        ''' </summary>
        Friend WithEvents fgtxtFloat As _fgTextBox

    End Class
#End Region

#Region "TextBox"
    ''' <summary>
    ''' Adds a labelled plain text box. dTextSetPasswordChar can mask it afterwards.
    ''' </summary>
    Public Function dText _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String _
    ) As Int32
        If intControls < intMaxControls Then
            Textbox(ctrNr) = New _clsTextbox(strPrompt)
            plnMain.Controls.Add(Textbox(ctrNr).ControlRef)

            Textbox(ctrNr).ControlRef.Left = 1
            Textbox(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += Textbox(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dTextGetValue _
    (ByVal ctrNr As Int32 _
    ) As String
        Return Textbox(ctrNr).Value
    End Function
    Public Sub dTextSetValue _
    (ByVal ctrNr As Int32, _
    ByVal strText As String _
    )
        Textbox(ctrNr).Value = strText
    End Sub
    Public Sub dTextSetPasswordChar _
    (ByVal ctrNr As Int32 _
    )
        ' Masking also covers text already in the box. Nothing in this class sets PasswordChar
        ' back, so it cannot be turned off here.
        Textbox(ctrNr).SetPasswordTextBox()
    End Sub
    Private Class _clsTextbox
        Public Sub New _
        (ByVal strPrompt As String _
        )
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            lblCtr.Text = strPrompt

        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property

        Public Property Value As String
            Get
                Return txtCtr.Text
            End Get
            Set(ByVal strText As String)
                txtCtr.Text = strText
            End Set
        End Property
        Public Sub SetPasswordTextBox()
            ' The string "*" converts implicitly to the Char this property expects.
            txtCtr.PasswordChar = "*"
        End Sub

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.lblCtr = New System.Windows.Forms.Label
            Me.txtCtr = New System.Windows.Forms.TextBox
            Me.plnCtr.SuspendLayout()

            '
            'plnFloat
            '
            Me.plnCtr.Controls.Add(Me.lblCtr)
            Me.plnCtr.Controls.Add(Me.txtCtr)
            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnFloat"
            Me.plnCtr.Size = New System.Drawing.Size(228, 25)
            '
            'lblText
            '
            Me.lblCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblCtr.Location = New System.Drawing.Point(4, 0)
            Me.lblCtr.Name = "lblText"
            Me.lblCtr.Size = New System.Drawing.Size(110, 21)
            Me.lblCtr.Text = "Text:"
            '
            'txtFloat
            '
            Me.txtCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtCtr.Location = New System.Drawing.Point(124, 0)
            Me.txtCtr.Name = "txtFloat"
            Me.txtCtr.Size = New System.Drawing.Size(100, 21)
            Me.txtCtr.TabIndex = 1
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
        Friend WithEvents lblCtr As System.Windows.Forms.Label
        Friend WithEvents txtCtr As System.Windows.Forms.TextBox

    End Class
#End Region

#Region "ComboBox"
    ''' <summary>
    ''' Items must be a non-null array with at least one entry. The constructor selects index 0,
    ''' which throws ArgumentOutOfRangeException on an empty list.
    ''' </summary>
    Public Function dComboBox _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String, _
    ByVal Items() As String _
    ) As Int32
        If intControls < intMaxControls Then
            ComboBox(ctrNr) = New _clsComboBox(strPrompt, Items)
            plnMain.Controls.Add(ComboBox(ctrNr).ControlRef)

            ComboBox(ctrNr).ControlRef.Left = 1
            ComboBox(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += ComboBox(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dComboBoxIndex _
    (ByVal ctrNr As Int32 _
    ) As Int32
        Return ComboBox(ctrNr).Index
    End Function
    ''' <summary>
    ''' Value returns the edit text of a combo left in the default editable style, so it can be text
    ''' the user typed. Index reports the position of the selected item.
    ''' </summary>
    Public Function dComboBoxValue _
    (ByVal ctrNr As Int32 _
    ) As String
        Return ComboBox(ctrNr).Value
    End Function

    Private Class _clsComboBox
        Public Sub New _
        (ByVal strPrompt As String, _
        ByVal Items() As String _
        )
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            lblCtr.Text = strPrompt
            Dim item As String
            For Each item In Items
                cboCtr.Items.Add(item)
            Next
            ' Starting on the first item means Index returns 0, and Value that item's text, until
            ' the user changes the selection.
            cboCtr.SelectedIndex = 0
        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return cboCtr.SelectedIndex
            End Get
        End Property

        Public ReadOnly Property Value As String
            Get
                Return cboCtr.Text
            End Get
        End Property

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.lblCtr = New System.Windows.Forms.Label
            Me.cboCtr = New System.Windows.Forms.ComboBox
            Me.plnCtr.SuspendLayout()

            '
            'plnFloat
            '
            Me.plnCtr.Controls.Add(Me.lblCtr)
            Me.plnCtr.Controls.Add(Me.cboCtr)
            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnFloat"
            Me.plnCtr.Size = New System.Drawing.Size(228, 25)
            '
            'lblText
            '
            Me.lblCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblCtr.Location = New System.Drawing.Point(4, 0)
            Me.lblCtr.Name = "lblText"
            Me.lblCtr.Size = New System.Drawing.Size(110, 22)
            Me.lblCtr.Text = "Text:"
            '
            'ComboBox1
            '
            Me.cboCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cboCtr.Location = New System.Drawing.Point(124, 0)
            Me.cboCtr.Name = "ComboBox1"
            Me.cboCtr.Size = New System.Drawing.Size(100, 22)
            Me.cboCtr.TabIndex = 1
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
        Friend WithEvents lblCtr As System.Windows.Forms.Label
        Friend WithEvents cboCtr As System.Windows.Forms.ComboBox

    End Class
#End Region

#Region "ListBox"
    ''' <summary>
    ''' Adds a 62-high panel holding a list without a prompt label. Items must hold at least one
    ''' entry, as for dComboBox, because index 0 is selected.
    ''' </summary>
    Public Function dListBox _
    (ByVal ctrNr As Int32, _
    ByVal Items() As String _
    ) As Int32
        If intControls < intMaxControls Then
            ListBox(ctrNr) = New _clsListBox(Items)
            plnMain.Controls.Add(ListBox(ctrNr).ControlRef)

            ListBox(ctrNr).ControlRef.Left = 1
            ListBox(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += ListBox(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dListBoxIndex _
    (ByVal ctrNr As Int32 _
    ) As Int32
        Return ListBox(ctrNr).Index
    End Function
    Public Function dListBoxValue _
    (ByVal ctrNr As Int32 _
    ) As String
        Return ListBox(ctrNr).Value
    End Function
    Private Class _clsListBox
        Public Sub New _
        (ByVal Items() As String _
        )
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            Dim item As String
            For Each item In Items
                lstCtr.Items.Add(item)
            Next
            lstCtr.SelectedIndex = 0
        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return lstCtr.SelectedIndex
            End Get
        End Property

        Public ReadOnly Property Value As String
            Get
                ' ListBox.Text returns the text of the selected item, so Index and Value both
                ' describe the single current selection.
                Return lstCtr.Text
            End Get
        End Property

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.lstCtr = New System.Windows.Forms.ListBox
            Me.plnCtr.SuspendLayout()

            '
            'plnFloat
            '
            Me.plnCtr.Controls.Add(Me.lstCtr)
            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnFloat"
            Me.plnCtr.Size = New System.Drawing.Size(228, 62)
            '
            'ListBox1
            '
            Me.lstCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lstCtr.Location = New System.Drawing.Point(4, 0)
            Me.lstCtr.Name = "ListBox1"
            Me.lstCtr.Size = New System.Drawing.Size(220, 58)
            Me.lstCtr.TabIndex = 1
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
        Friend WithEvents lstCtr As System.Windows.Forms.ListBox

    End Class
#End Region

#Region "RadioButton"
    ''' <summary>
    ''' Adds a framed group of option buttons, two per row. The chosen button is read back through
    ''' dRadioBtnText and dRadioBtnName.
    ''' </summary>
    Public Function dRadioBtn _
    (ByVal ctrNr As Int32, _
    ByVal Items() As String _
    ) As Int32
        If intControls < intMaxControls Then
            RadioButton(ctrNr) = New _clsRadioButton(Items)
            plnMain.Controls.Add(RadioButton(ctrNr).ControlRef)

            RadioButton(ctrNr).ControlRef.Left = 1
            RadioButton(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += RadioButton(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dRadioBtnText _
    (ByVal ctrNr As Int32 _
    ) As String
        Return RadioButton(ctrNr).CheckedText
    End Function
    Public Function dRadioBtnName _
    (ByVal ctrNr As Int32 _
    ) As String
        Return RadioButton(ctrNr).CheckedName
    End Function
    Public Sub dRadioBtnEnabled _
    (ByVal ctrNr As Int32, _
    ByVal ctrName As String, _
    ByVal Enable As Boolean _
    )
        ' ctrName is matched against the buttons' captions, ignoring case, not against their Name
        ' values.
        RadioButton(ctrNr).Enabled(ctrName, Enable)
    End Sub
    Public Sub dRadioBtnChecked _
    (ByVal ctrNr As Int32, _
    ByVal ctrName As String, _
    ByVal Check As Boolean _
    )
        RadioButton(ctrNr).Checked(ctrName, Check)
    End Sub
    Private Class _clsRadioButton
        ''' <summary>
        ''' Running height of the button rows, 23 pixels per row. It sets each new row's Y and, at
        ''' the end, the panel height.
        ''' </summary>
        Private intPnlHohe As Int32
        Private intAnzahlBtn As Int32
        Private ctrText As String
        Private ctrName As String

        ''' <summary>
        ''' Resized by ReDim in the constructor to hold one button per item.
        ''' </summary>
        Friend Ctr(0) As RadioButton

        Public Sub New _
        (ByVal Items() As String _
        )
            ' Items.Length is read before anything else, so passing Nothing throws here.
            intAnzahlBtn = Items.Length
            InitializeComponent()

            Dim boFirst As Boolean = True
            Dim i As Int32
            ' For zero items this ReDim gives an empty array, both loops are skipped, and the
            ' panel ends up 2 pixels high.
            ReDim Ctr(intAnzahlBtn - 1)
            For i = 0 To intAnzahlBtn - 1
                Ctr(i) = New RadioButton

                ' Buttons alternate between the left column at x 7, which opens a new row by
                ' adding 23, and the right column at x 114. For three items: item 0 at (7,1), item
                ' 1 at (114,1), item 2 at (7,24), leaving intPnlHohe at 46.
                If boFirst = True Then
                    intPnlHohe += 23
                    Ctr(i).Location = New Point(7, intPnlHohe - 22)
                    boFirst = False
                Else
                    Ctr(i).Location = New Point(114, intPnlHohe - 22)
                    boFirst = True

                End If

                ' Names follow the position: RadioBtn0, RadioBtn1 and so on. CheckedName returns
                ' this name.
                Ctr(i).Name = "RadioBtn" & i.ToString
                Ctr(i).Size = New Size(107, 21)
                Ctr(i).TabIndex = i
                Ctr(i).Text = Items(i)
                AddHandler Ctr(i).Click, AddressOf RadioBtn_Click
            Next i

            ' All the buttons share plnCtr as their container, so WinForms treats them as one
            ' group in which checking one clears the others.
            For i = 0 To intAnzahlBtn - 1
                plnCtr.Controls.Add(Ctr(i))
            Next i

            ' Example: 46 from three items gives a panel 228 wide and 48 high.
            plnCtr.Size = New Size(228, intPnlHohe + 2)

        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property

        ''' <summary>
        ''' ctrText and ctrName are only set by a click or by a Checked call that checks. Both are
        ''' Nothing before either happens, and again after a Checked call unchecks that button.
        ''' </summary>
        Public ReadOnly Property CheckedText As String
            Get
                Return ctrText
            End Get
        End Property
        Public ReadOnly Property CheckedName As String
            Get
                Return ctrName
            End Get
        End Property

        ''' <summary>
        ''' Sets every button whose caption matches, ignoring case. Checking a button records it as
        ''' the current choice and clears its siblings in the panel. Unchecking clears the record
        ''' only when the record names that same button.
        ''' </summary>
        Public Sub Checked(ByVal strText As String, ByVal Check As Boolean)
            Dim i As Int32
            For i = 0 To intAnzahlBtn - 1
                If Ctr(i).Text.ToLower = strText.ToLower Then
                    Ctr(i).Checked = Check
                    If Check Then
                        ctrText = Ctr(i).Text
                        Me.ctrName = Ctr(i).Name
                    ElseIf Me.ctrName = Ctr(i).Name Then
                        ctrText = Nothing
                        Me.ctrName = Nothing
                    End If
                End If
            Next i
        End Sub
        Public Sub Enabled(ByVal strText As String, ByVal Enable As Boolean)
            Dim i As Int32
            For i = 0 To intAnzahlBtn - 1
                If Ctr(i).Text.ToLower = strText.ToLower Then
                    Ctr(i).Enabled = Enable
                End If
            Next i
        End Sub
        ''' <summary>
        ''' A click leaves the clicked option button checked, so recording it here keeps CheckedText
        ''' in step with what the user sees.
        ''' </summary>
        Private Sub RadioBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim RadioBtn As RadioButton = CType(sender, RadioButton)

            ctrText = RadioBtn.Text
            ctrName = RadioBtn.Name
        End Sub

        Private Sub plnCtr_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles plnCtr.Paint
            ' intw is plnCtr.Width / 228 converted to Integer, which is 1 at the designed width,
            ' and the frame is inset by multiples of it. At width 228 and height 48 the rectangle
            ' is (4, 0, 219, 45).
            Dim intw As Integer = plnCtr.Width / 228
            Dim rect As New Rectangle(4 * intw, 0, plnCtr.Width - 9 * intw, plnCtr.Height - 3 * intw)
            Dim pen As New Pen(Color.Black, 1)
            e.Graphics.DrawRectangle(pen, rect)
            pen.Dispose()
        End Sub

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.plnCtr.SuspendLayout()

            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnRadioButton"
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel

    End Class
#End Region

#Region "CheckBox"
    ''' <summary>
    ''' Adds a framed group of independent check boxes, using the same two-column layout as
    ''' dRadioBtn.
    ''' </summary>
    Public Function dCheckBox _
    (ByVal ctrNr As Int32, _
    ByVal Items() As String _
    ) As Int32
        If intControls < intMaxControls Then
            CheckBox(ctrNr) = New _clsCheckBox(Items)
            plnMain.Controls.Add(CheckBox(ctrNr).ControlRef)

            CheckBox(ctrNr).ControlRef.Left = 1
            CheckBox(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += CheckBox(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Public Function dCheckBoxIsChecked _
    (ByVal ctrNr As Int32, _
    ByVal ctrName As String _
    ) As Boolean
        ' Matches by caption, ignoring case. A caption that matches no box returns False.
        Return CheckBox(ctrNr).IsChecked(ctrName)
    End Function
    Public Sub dCheckBoxEnabled _
    (ByVal ctrNr As Int32, _
    ByVal ctrName As String, _
    ByVal Enable As Boolean _
    )
        CheckBox(ctrNr).Enabled(ctrName, Enable)
    End Sub
    Public Sub dCheckBoxChecked _
    (ByVal ctrNr As Int32, _
    ByVal ctrName As String, _
    ByVal Check As Boolean _
    )
        CheckBox(ctrNr).Checked(ctrName, Check)
    End Sub
    Private Class _clsCheckBox
        Private intPnlHohe As Int32
        Private intAnzahlBtn As Int32
        Private ctrText As String
        Private ctrName As String

        Friend Ctr(0) As CheckBox

        Public Sub New _
        (ByVal Items() As String _
        )
            intAnzahlBtn = Items.Length
            InitializeComponent()

            Dim boFirst As Boolean = True
            Dim i As Int32
            ReDim Ctr(intAnzahlBtn - 1)
            For i = 0 To intAnzahlBtn - 1
                Ctr(i) = New CheckBox

                If boFirst = True Then
                    intPnlHohe += 23
                    Ctr(i).Location = New Point(7, intPnlHohe - 22)
                    boFirst = False
                Else
                    Ctr(i).Location = New Point(114, intPnlHohe - 22)
                    boFirst = True

                End If

                ' Check boxes reuse the RadioBtn naming pattern, so CheckedName reports RadioBtn0,
                ' RadioBtn1 and so on.
                Ctr(i).Name = "RadioBtn" & i.ToString
                Ctr(i).Size = New Size(107, 21)
                Ctr(i).TabIndex = i
                Ctr(i).Text = Items(i)
                AddHandler Ctr(i).Click, AddressOf CheckBox_Click
            Next i

            For i = 0 To intAnzahlBtn - 1
                plnCtr.Controls.Add(Ctr(i))
            Next i

            plnCtr.Size = New Size(228, intPnlHohe + 2)

        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property

        ''' <summary>
        ''' Returns the state of the first box whose caption matches. If none matches, the loop ends
        ''' and the function yields False, the Boolean default.
        ''' </summary>
        Public Function IsChecked(ByVal strText As String) As Boolean
            Dim i As Int32
            For i = 0 To intAnzahlBtn - 1
                If Ctr(i).Text.ToLower = strText.ToLower Then
                    Return Ctr(i).Checked
                End If
            Next i
        End Function
        Public ReadOnly Property CheckedName As String
            Get
                Return ctrName
            End Get
        End Property
        ''' <summary>
        ''' Unlike the option-button version, this records the last matching box whether it is being
        ''' checked or unchecked.
        ''' </summary>
        Public Sub Checked(ByVal strText As String, ByVal Check As Boolean)
            Dim i As Int32
            For i = 0 To intAnzahlBtn - 1
                If Ctr(i).Text.ToLower = strText.ToLower Then
                    Ctr(i).Checked = Check
                    ctrText = Ctr(i).Text
                    Me.ctrName = Ctr(i).Name
                End If
            Next i
        End Sub
        Public Sub Enabled(ByVal strText As String, ByVal Enable As Boolean)
            Dim i As Int32
            For i = 0 To intAnzahlBtn - 1
                If Ctr(i).Text.ToLower = strText.ToLower Then
                    Ctr(i).Enabled = Enable
                End If
            Next i
        End Sub
        ''' <summary>
        ''' Records the last clicked box whatever its new state, so CheckedName names the box
        ''' touched last, not necessarily a checked one.
        ''' </summary>
        Private Sub CheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim CheckBtn As CheckBox = CType(sender, CheckBox)

            ctrText = CheckBtn.Text
            ctrName = CheckBtn.Name
        End Sub

        ''' <summary>
        ''' Draws the same inset frame as the option-button panel, using the same width-based
        ''' arithmetic.
        ''' </summary>
        Private Sub plnCtr_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles plnCtr.Paint
            Dim intw As Integer = plnCtr.Width / 228
            Dim rect As New Rectangle(4 * intw, 0, plnCtr.Width - 9 * intw, plnCtr.Height - 3 * intw)
            Dim pen As New Pen(Color.Black, 1)
            e.Graphics.DrawRectangle(pen, rect)
            pen.Dispose()
        End Sub

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.plnCtr.SuspendLayout()

            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnCheckBox"
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
    End Class
#End Region

#Region "Label"
    ''' <summary>
    ''' Adds a centred text label whose panel height is computed from its text, so long or
    ''' multi-line prompts push later controls further down.
    ''' </summary>
    Public Function dLabel _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String _
    ) As Int32
        If intControls < intMaxControls Then
            Label(ctrNr) = New _clsLabel(strPrompt)
            plnMain.Controls.Add(Label(ctrNr).ControlRef)

            Label(ctrNr).ControlRef.Left = 1
            Label(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += Label(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function
    Private Class _clsLabel
        Public Sub New _
        (ByVal strPrompt As String _
        )
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            lblCtr.Text = strPrompt
            ' Must come after the Text assignment, because the height is measured from that text.
            SetLabelHeight()

        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property
        ''' <summary>
        ''' Estimates how many lines the text needs at the label's width, then sizes the label and
        ''' its panel to fit. It measures through a Graphics created from the resource bitmap, used
        ''' only for measuring.
        ''' </summary>
        Private Sub SetLabelHeight()
            Dim sText As String()

            Dim i, nCnt, nRows As Integer
            Dim intLabelRows As Integer = 1
            Dim gr As Graphics

            Dim bmp As Bitmap = My.Resources.x
            gr = System.Drawing.Graphics.FromImage(bmp)

            ' One line's height is measured from a sample string that has both ascenders and
            ' descenders.
            Dim sizeText As SizeF = gr.MeasureString("Xy9Tq", lblCtr.Font)
            Dim sizeText2 As SizeF = gr.MeasureString(lblCtr.Text, lblCtr.Font)

            ' A line height above 14 is treated as a scale factor. intLabelRows is the height
            ' divided by 14 and rounded to an Integer, and the line height is divided by it. For
            ' example, 28.6 gives intLabelRows 2 and a line height of 14.3. Widths are later
            ' divided by the same factor.
            If sizeText.Height > 14 Then
                intLabelRows = sizeText.Height / 14
                sizeText.Height = sizeText.Height / intLabelRows
            End If

            ' Each segment separated by a carriage return counts as at least one line.
            sText = lblCtr.Text.Split(CChar(vbCr))
            nCnt = sText.Length
            For i = 0 To nCnt - 1
                sizeText2 = gr.MeasureString(sText(i), lblCtr.Font)
                ' A segment wider than the label wraps. At factor 1, a 500-pixel segment in the
                ' 220-pixel label needs Ceiling(2.27) = 3 lines.
                If sizeText2.Width / intLabelRows > lblCtr.Width Then
                    nRows += Math.Ceiling(sizeText2.Width / intLabelRows / lblCtr.Width)
                Else : nRows += 1
                End If
            Next i

            ' Example: 3 lines at 14.3 give 42.9, which becomes 43 on conversion to Integer. The
            ' panel then becomes 47.
            lblCtr.Height = nRows * sizeText.Height

            plnCtr.Height = lblCtr.Height + 4
            gr.Dispose()
            bmp.Dispose()
        End Sub

        Protected Overloads Sub Dispose _
        (ByVal disposing As Boolean _
        )
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.lblCtr = New System.Windows.Forms.Label
            Me.plnCtr.SuspendLayout()

            '
            'plnFloat
            '
            Me.plnCtr.Controls.Add(Me.lblCtr)
            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnFloat"
            Me.plnCtr.Size = New System.Drawing.Size(228, 25)
            '
            'lblLabel
            '
            Me.lblCtr.Location = New System.Drawing.Point(4, 0)
            Me.lblCtr.Name = "lblLabel"
            Me.lblCtr.Size = New System.Drawing.Size(220, 21)
            Me.lblCtr.Text = ""
            Me.lblCtr.TextAlign = System.Drawing.ContentAlignment.TopCenter
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
        Friend WithEvents lblCtr As System.Windows.Forms.Label

    End Class
#End Region

#Region "DateTime"
    ''' <summary>
    ''' Adds a date or time picker. Pass dDateTimeShort, dDateTimeLong or dDateTimeTime as the
    ''' format.
    ''' </summary>
    Public Function dDateTime _
    (ByVal ctrNr As Int32, _
    ByVal strPrompt As String, _
    ByVal DateTimeFormat As System.Windows.Forms.DateTimePickerFormat _
    ) As Int32
        If intControls < intMaxControls Then
            DateTime(ctrNr) = New _clsDateTime(strPrompt, DateTimeFormat)
            plnMain.Controls.Add(DateTime(ctrNr).ControlRef)

            DateTime(ctrNr).ControlRef.Left = 1
            DateTime(ctrNr).ControlRef.Top = intControlsTop
            intControlsTop += DateTime(ctrNr).ControlRef.Height
            intControls += 1

            Return intControls
        End If
    End Function

    Public Function dDateTimeGetValue(ByVal ctrNr As Int32) As String
        ' Returns a String: the long time string when the picker uses Time format, otherwise the
        ' date converted with the current culture.
        Return DateTime(ctrNr).Value
    End Function

    Public Sub dDateTimeSetValue _
    (ByVal ctrNr As Int32, _
    ByVal cDatetime As String _
    )
        ' Slashes become dots before CDate, so a d/m/y string is read as d.m.y under the current
        ' culture. The resulting Date is converted back to a String for the Value setter, which
        ' parses it again according to the picker's format.
        DateTime(ctrNr).Value = CDate(cDatetime.Replace("/", "."))
    End Sub

    Private Class _clsDateTime

        Public Sub New(ByVal strPrompt As String, ByVal DateTimeFormat As System.Windows.Forms.DateTimePickerFormat)


            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            Format = DateTimeFormat
            ' Format is assigned after InitializeComponent because its setter resizes controls
            ' that InitializeComponent creates.
            lblCtr.Text = strPrompt
        End Sub

        Public ReadOnly Property ControlRef As Panel
            Get
                Return plnCtr
            End Get
        End Property
        Public Property DateStr As String
            Get
                ' Converting a Date to a String drops the time part when the time is midnight, so
                ' this yields only the date, in the culture's short form.
                Return dtCtr.Value.Date
            End Get
            Set(ByVal dt As String)
                dtCtr.Value = CDate(dt)
            End Set
        End Property
        Public Property TimeStr As String
            Get
                Return dtCtr.Value.ToLongTimeString
            End Get
            Set(ByVal dt As String)
                ' The new time is appended to the current date string and the two are parsed
                ' together, so the day stays the same.
                dtCtr.Value = CDate(DateStr & " " & dt)
            End Set
        End Property
        Public ReadOnly Property Ticks As Long
            Get
                Return dtCtr.Value.Ticks
            End Get
        End Property
        ''' <summary>
        ''' Behaves by picker format. In Time format it reads and writes only the time of day,
        ''' keeping the current date. In any other format it reads the date and parses the whole
        ''' string on write.
        ''' </summary>
        Public Property Value As String
            Get
                If Format = DateTimePickerFormat.Time Then
                    Return dtCtr.Value.ToLongTimeString
                Else
                    Return dtCtr.Value.Date
                End If
            End Get
            Set(ByVal dt As String)
                If Format = DateTimePickerFormat.Time Then
                    dtCtr.Value = CDate(DateStr & " " & dt)
                Else
                    dtCtr.Value = CDate(dt)
                End If
            End Set
        End Property

        Public Property Format() As System.Windows.Forms.DateTimePickerFormat
            Get
                Return dtCtr.Format
            End Get
            Set(ByVal DateTimeFormat As System.Windows.Forms.DateTimePickerFormat)
                dtCtr.Format = DateTimeFormat
                ' Long dates need more room. The label shrinks to 60 and the picker spans 74 to
                ' 224, the same right edge as the default 124 + 100. Other formats keep the
                ' designer layout.
                If DateTimeFormat = Windows.Forms.DateTimePickerFormat.Long Then
                    lblCtr.Size = New Size(60, 21)
                    dtCtr.Location = New Point(74, 0)
                    dtCtr.Size = New Size(150, 22)
                End If
            End Set
        End Property

        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            plnCtr.Dispose()
        End Sub

        Private components As System.ComponentModel.IContainer


        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            Me.plnCtr = New System.Windows.Forms.Panel
            Me.lblCtr = New System.Windows.Forms.Label
            Me.dtCtr = New System.Windows.Forms.DateTimePicker
            Me.plnCtr.SuspendLayout()

            '
            'plnCtr
            '
            Me.plnCtr.Controls.Add(Me.lblCtr)
            Me.plnCtr.Controls.Add(Me.dtCtr)
            Me.plnCtr.Location = New System.Drawing.Point(0, 0)
            Me.plnCtr.Name = "plnCtr"
            Me.plnCtr.Size = New System.Drawing.Size(228, 25)
            '
            'lblCtr
            '
            Me.lblCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lblCtr.Location = New System.Drawing.Point(4, 0)
            Me.lblCtr.Name = "lblCtr"
            Me.lblCtr.Size = New System.Drawing.Size(110, 21)
            Me.lblCtr.Text = "Date:"
            '
            'dtCtr
            '
            Me.dtCtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.dtCtr.Location = New System.Drawing.Point(124, 0)
            Me.dtCtr.Name = "dtCtr"
            Me.dtCtr.Size = New System.Drawing.Size(100, 22)
            Me.dtCtr.TabIndex = 1
            Me.plnCtr.ResumeLayout(False)

        End Sub

        Friend WithEvents plnCtr As System.Windows.Forms.Panel
        Friend WithEvents lblCtr As System.Windows.Forms.Label

        Friend WithEvents dtCtr As System.Windows.Forms.DateTimePicker
    End Class
#End Region
#End Region

#Region "Sonstige Funktionen Dialog"

    ''' <summary>
    ''' Shows the executing assembly's four-part version in an information message box.
    ''' </summary>
    Public Sub About()
        Dim strVersion As String = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString(4)
        MsgBox("fgDialog.dll v" & strVersion & vbCr & "Control für Basic4ppc" & vbCr & vbCr & "fgSoftware © 2009" & vbCr & "Autor: Max Mustermann" & vbCr & "e-Mail: author@mail.example", MsgBoxStyle.Information, "velralix-Dialog")
    End Sub

    Public Sub dInit(Optional ByVal strDialogTitel As String = "")
        ' The leading space keeps the title off the label's left edge. Calling without an argument
        ' leaves only that space.
        lblDialogTitel.Text = " " & strDialogTitel
    End Sub

    Public Sub ButtonStyle(ByVal btn As Int32)
        ' Stored without any check. Pass one of the btnXxx fields, and call this before ShowDialog
        ' for it to take effect.
        btnStyle = btn
    End Sub

    ''' <summary>
    ''' Sizes the form to the stacked controls plus the button row, positions it and shows it
    ''' modally. Returns the stored DialogResult as an integer: OK 1, Cancel 2, Yes 6, No 7. Control
    ''' values stay readable afterwards because closing a modal form does not dispose it.
    ''' </summary>
    Public Function ShowDialog() As Int32
        Dim intScreenWidth, intScreenHeight As Int32

        ' The starting height is the bottom of the last control panel. Example: two 25-high
        ' controls end at 75, and with a button style the form becomes 115 high.
        Dim dAnzeigeHeight As Integer = intControlsTop

        'Buttons positionieren
        If btnStyle >= 0 Then
            ' The Case values are the public fields, so matching uses their current values. A
            ' non-negative value that matches none, such as MsgBoxStyle 2, still shows the panel
            ' and adds its height, with the designer captions btn1 to btn3.
            Select Case btnStyle
                Case btnYesNo
                    btn1.Text = cYES
                    btn2.Text = cNO
                    btn3.Visible = False

                    ' Two 60-wide buttons at 28 and 142 leave gaps of 28, 54 and 26 across the
                    ' 228-wide panel.
                    btn1.Left = 28
                    btn2.Left = 142

                Case btnYesNoCancel
                    btn1.Text = cYES
                    btn2.Text = cNO
                    btn3.Text = cCancel

                    btn1.Left = 16
                    btn2.Left = 85
                    btn3.Left = 154


                Case btnOkOnly
                    btn1.Text = cOK
                    btn2.Visible = False
                    btn3.Visible = False

                    ' A single OK at 85 leaves 85 pixels on its left and 83 on its right.
                    btn1.Left = 85

                Case btnOkCancel
                    btn1.Text = cOK
                    btn2.Text = cCancel
                    btn3.Visible = False

                    btn1.Left = 28
                    btn2.Left = 142

            End Select

            dAnzeigeHeight += intButtonsHeight

            pnlButtons.Visible = True

        End If

        frmMain.Top = 55

        ' With no border, the form's Height equals its client height.
        frmMain.Height = dAnzeigeHeight

        ' Declares the layout above as designed at 96 dpi and scales it by screen dpi.
        Me.frmMain.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.frmMain.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi

        ' Centre the form on the primary screen.
        intScreenWidth = Screen.PrimaryScreen.Bounds.Width
        intScreenHeight = Screen.PrimaryScreen.Bounds.Height
        frmMain.Top = (intScreenHeight - frmMain.Height) / 2
        frmMain.Left = (intScreenWidth - frmMain.Width) / 2

        ' This replaces the centred Top, so the form opens with its top edge at the title label's
        ' height plus 5. The centred Left still applies.
        frmMain.Top = lblDialogTitel.Height + 5
        ' Blocks until a button or the close box closes the form. That handler runs to its end,
        ' including the bDialogReturn assignment after Close, before this call returns.
        frmMain.ShowDialog()

        Return bDialogReturn
    End Function

    Private Sub closeBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeBox.Click
        frmMain.Close()
        bDialogReturn = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' btn3 is visible only in YesNoCancel, so it always means Cancel.
    ''' </summary>
    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        frmMain.Close()

        bDialogReturn = System.Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' btn2 means No in the two Yes/No styles and Cancel in OkCancel. It is hidden under OkOnly, so
    ''' no case is needed for that style.
    ''' </summary>
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        frmMain.Close()

        Select Case btnStyle
            Case btnYesNo
                bDialogReturn = System.Windows.Forms.DialogResult.No

            Case btnYesNoCancel
                bDialogReturn = System.Windows.Forms.DialogResult.No

            Case btnOkCancel
                bDialogReturn = System.Windows.Forms.DialogResult.Cancel

        End Select
    End Sub
    ''' <summary>
    ''' btn1 is the affirmative button in every style: Yes or OK.
    ''' </summary>
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        frmMain.Close()

        Select Case btnStyle
            Case btnYesNo
                bDialogReturn = System.Windows.Forms.DialogResult.Yes

            Case btnYesNoCancel
                bDialogReturn = System.Windows.Forms.DialogResult.Yes

            Case btnOkCancel
                bDialogReturn = System.Windows.Forms.DialogResult.OK

            Case btnOkOnly
                bDialogReturn = System.Windows.Forms.DialogResult.OK
        End Select
    End Sub

#Region " Tools 4 Movable Frames "
    ''' <summary>
    ''' Records the grab point on a left press over plnMain itself. Presses on child controls go to
    ''' those controls and start no drag.
    ''' </summary>
    Private Sub plnMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            If xMovable = True Then

                ' The grab point, relative to plnMain, that MouseMove measures the drag from.
                Me.pt = New Point(e.X, e.Y)
                MousPosX = e.X
                MousPosY = e.Y

            End If
        End If
    End Sub
    Private Sub plnMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles plnMain.MouseMove
        ' Point.Empty marks that no drag is in progress. A grab at exactly (0,0) equals it, so
        ' such a press starts no drag.
        If pt = Point.Empty Then Exit Sub
        If xMovable = True Then
            MousPosX = e.X
            MousPosY = e.Y

            ' e and pt are both relative to plnMain, which moves with the form, so each move
            ' shifts the form by the pointer's offset from the grab point. Example: a grab at
            ' (50,10) followed by a move event at (58,7) moves the form 8 right and 3 up.
            frmMain.Location = New Point(frmMain.Left + e.X - pt.X, frmMain.Top + e.Y - pt.Y)
        End If
    End Sub
    Private Sub plnMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles plnMain.MouseUp
        If e.Button = MouseButtons.Left Then
            If xMovable = True Then

                Me.pt = Point.Empty
                MousPosX = e.X
                MousPosY = e.Y

                ' On release, a form dragged above title height plus 5 is pushed back down to that
                ' line, the same top that ShowDialog uses.
                If frmMain.Top < (lblDialogTitel.Height + 5) Then
                    frmMain.Top = lblDialogTitel.Height + 5
                End If

            End If
        End If
    End Sub
    Private Shared ReadOnly Property IsDesktopWindows() As Boolean
        Get
            ' Evaluated once per instance, through the cPC field initializer.
            Return (System.Environment.OSVersion.Platform <> PlatformID.WinCE)
        End Get
    End Property
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frmMain.Paint

        If xBorder = True Then
            Dim rect As Rectangle
            ' Both rectangles start at (1,1). The desktop one is 2 pixels smaller than the form
            ' and the Windows CE one 3, each drawn with a pen intBorderthick wide.
            If cPC Then
                rect = New Rectangle(1, 1, frmMain.Width - 2, frmMain.Height - 2)
            Else
                rect = New Rectangle(1, 1, frmMain.Width - 3, frmMain.Height - 3)
            End If
            Dim pen As New Pen(cBorderColor, intBorderthick)
            e.Graphics.DrawRectangle(pen, rect)
            pen.Dispose()
        End If

    End Sub

    Public Property BorderColor() As Color
        Get
            Return cBorderColor
        End Get
        Set(ByVal value As Color)
            cBorderColor = value
        End Set
    End Property

    Private Property Borderthick() As Int32
        Get
            Return intBorderthick
        End Get
        Set(ByVal value As Int32)
            ' Zero or negative values are ignored and the previous thickness stays.
            If value > 0 Then
                intBorderthick = value
            End If
        End Set
    End Property
    Private Property Movable() As Boolean
        Get
            Return xMovable
        End Get
        Set(ByVal value As Boolean)
            xMovable = value
        End Set
    End Property

#End Region
#End Region

    ''' <summary>
    ''' Attaches to an existing TextBox and filters its keystrokes by mode: digits, signed decimals,
    ''' ASCII letters or anything. It reformats decimals when the box is validated and forwards
    ''' common properties. The dialog uses it only for the Float box.
    ''' </summary>
    Private Class _fgTextBox
        Implements IDisposable

#Region "Ctrl Vars"

        Private WithEvents Ctrl As TextBox

        ''' <summary>
        ''' When True, every character keypress and the Delete key are swallowed, so typing cannot
        ''' change the text.
        ''' </summary>
        Private boIgnoreKey As Boolean = False
        ''' <summary>
        ''' At most one of these three modes is True at a time, because each mode's setter clears
        ''' the other two.
        ''' </summary>
        Private boOnlyNumber As Boolean = False
        Private boOnlyLetter As Boolean = False
        Private boOnlyDecimal As Boolean = False
        Private boAllowNegative As Boolean = True

        Private intDecimals As Int32
        ''' <summary>
        ''' The culture's decimal separator, taken as the second character of 0.5 formatted in the
        ''' current culture: a dot for 0.5, a comma for 0,5. It is read once, when the wrapper is
        ''' created.
        ''' </summary>
        Private Decimaltrennzeichen As Char = CChar(Mid(0.5.ToString, 2, 1))

        ''' <summary>
        ''' Bounds captured in the constructor, which the Dock setter restores. In the Float box the
        ''' wrapper is created before txtFloat gets its location and size, so these hold a new
        ''' TextBox's initial bounds.
        ''' </summary>
        Private OrigHeight As Integer
        Private OrigWidth As Integer
        Private OrigTop As Integer
        Private OrigLeft As Integer

#End Region

        Public alCenter, alLeft, alRight As Windows.Forms.HorizontalAlignment
        Public ScrollBarBoth, ScrollBarHorizontal, ScrollBarNone, ScrollBarVertical As Windows.Forms.ScrollBars

        ''' <summary>
        ''' Captures the target's current bounds and fills the public alignment and scroll-bar
        ''' fields with the matching enum values.
        ''' </summary>
        Public Sub New(ByVal Target As TextBox)
            Ctrl = Target

            OrigHeight = Ctrl.Height
            OrigWidth = Ctrl.Width
            OrigTop = Ctrl.Top
            OrigLeft = Ctrl.Left

            alCenter = Windows.Forms.HorizontalAlignment.Center
            alLeft = Windows.Forms.HorizontalAlignment.Left
            alRight = Windows.Forms.HorizontalAlignment.Right

            ScrollBarBoth = Windows.Forms.ScrollBars.Both
            ScrollBarHorizontal = Windows.Forms.ScrollBars.Horizontal
            ScrollBarNone = Windows.Forms.ScrollBars.None
            ScrollBarVertical = Windows.Forms.ScrollBars.Vertical
        End Sub

        ''' <summary>
        ''' Lets a key through by leaving e.Handled False and drops it by setting e.Handled True.
        ''' Digits, Backspace (8) and Enter (13) always pass. Every other character is dropped
        ''' unless a case below allows it.
        ''' </summary>
        Private Sub Check_NumericKey _
        (ByVal sender As TextBox, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs, _
        Optional ByVal bAllowDecimal As Boolean = True, _
        Optional ByVal bAllowNegative As Boolean = True _
        )
            With sender
                Select Case Asc(e.KeyChar)
                    Case 48 To 57, 8, 13
                    ' A minus sign is accepted only at the start of the text, or when the whole
                    ' text is selected and about to be replaced.
                    Case 45
                        e.Handled = True
                        If bAllowNegative Then
                            If .SelectionStart = 0 OrElse .SelectionLength = .TextLength Then e.Handled = False

                        End If
                    ' The separator is accepted once per text. A second separator, or any
                    ' separator when decimals are off, is dropped.
                    Case Asc(Decimaltrennzeichen)
                        If bAllowDecimal Then
                            If .Text.IndexOf(Decimaltrennzeichen) >= 0 Then e.Handled = True
                        Else
                            e.Handled = True

                        End If

                    Case Else
                        e.Handled = True
                End Select
            End With
        End Sub

        ''' <summary>
        ''' Only in decimal mode is the text parsed with CDbl in the current culture and, when
        ''' nDecimals is above 0, rewritten with that many places. Example: with 2 decimals, 3.14159
        ''' becomes 3.14 and 5 becomes 5.00. Text that does not parse, such as an empty box or a
        ''' lone minus, throws from CDbl even when nDecimals is 0.
        ''' </summary>
        Private Function Format_Decimal(ByVal sValue As String, ByVal nDecimals As Int32) As String
            Dim dValue As Double
            Dim sTemp As String

            If boOnlyDecimal = True Then
                dValue = CDbl(sValue)
                If nDecimals > 0 Then
                    sTemp = dValue.ToString("F" & nDecimals.ToString)
                Else
                    sTemp = sValue
                End If
            Else
                sTemp = sValue
            End If
            Return sTemp
        End Function

#Region "Ctrl Functions"
        Public Property Height() As Int32
            Get
                Return Ctrl.Height
            End Get
            Set(ByVal i As Int32)
                Ctrl.Height = i
            End Set
        End Property
        Public Property Width() As Int32
            Get
                Return Ctrl.Width
            End Get
            Set(ByVal i As Int32)
                Ctrl.Width = i
            End Set
        End Property
        Public Property Top() As Int32
            Get
                Return Ctrl.Top
            End Get
            Set(ByVal i As Int32)
                Ctrl.Top = i
            End Set
        End Property
        Public Property Left() As Int32
            Get
                Return Ctrl.Left
            End Get
            Set(ByVal i As Int32)
                Ctrl.Left = i
            End Set
        End Property
        Public Property AllowNegative() As Boolean
            Get
                Return boAllowNegative
            End Get
            Set(ByVal b As Boolean)
                boAllowNegative = b

            End Set
        End Property
        Public Property Decimals() As Int32
            Get
                Return intDecimals
            End Get
            Set(ByVal i As Int32)
                intDecimals = i
            End Set
        End Property
        Public Property OnlyDecimal() As Boolean
            Get
                Return boOnlyDecimal
            End Get
            Set(ByVal b As Boolean)
                ' Turning on any one mode clears the other two. Setting it to False leaves no
                ' filtering mode active.
                boOnlyDecimal = b
                boOnlyNumber = False
                boOnlyLetter = False
            End Set
        End Property
        Public Property OnlyNumber() As Boolean
            Get
                Return boOnlyNumber
            End Get
            Set(ByVal b As Boolean)
                boOnlyDecimal = False
                boOnlyNumber = b
                boOnlyLetter = False
            End Set
        End Property
        Public Property OnlyLetter() As Boolean
            Get
                Return boOnlyLetter
            End Get
            Set(ByVal b As Boolean)
                boOnlyDecimal = False
                boOnlyNumber = False
                boOnlyLetter = b
            End Set
        End Property
        Public ReadOnly Property ControlRef As Control
            Get
                Return Ctrl
            End Get
        End Property
        Public Property [ReadOnly]() As Boolean
            Get
                Return Ctrl.ReadOnly
            End Get
            Set(ByVal b As Boolean)
                Ctrl.ReadOnly = b
            End Set
        End Property
        Public Property Text() As String
            Get
                Return Ctrl.Text
            End Get
            Set(ByVal s As String)
                Ctrl.Text = s
            End Set
        End Property
        Public Property TextAlignment() As Windows.Forms.HorizontalAlignment
            Get
                Return Ctrl.TextAlign
            End Get
            Set(ByVal iValue As Windows.Forms.HorizontalAlignment)
                Ctrl.TextAlign = iValue
                ' Centre or right alignment also turns Multiline on, and it stays on if the
                ' alignment later goes back to Left.
                If iValue = alCenter Or iValue = alRight Then
                    Ctrl.Multiline = True
                End If
            End Set
        End Property
        Public Property Multiline() As Boolean
            Get
                Return Ctrl.Multiline
            End Get
            Set(ByVal b As Boolean)
                Ctrl.Multiline = b
            End Set
        End Property
        Public Property ScrollBar() As Windows.Forms.ScrollBars
            Get
                Return Ctrl.ScrollBars
            End Get
            Set(ByVal iValue As Windows.Forms.ScrollBars)
                Ctrl.ScrollBars = iValue
            End Set
        End Property
        Public Property MaxLength() As Int32
            Get
                Return Ctrl.MaxLength
            End Get
            Set(ByVal i As Int32)
                Ctrl.MaxLength = i
            End Set
        End Property
        Public Sub IgnoreKey(ByVal Value As Boolean)
            boIgnoreKey = Value
        End Sub
        Public Property BorderStyle() As Int32
            Get
                Return Ctrl.BorderStyle
            End Get
            Set(ByVal i As Int32)
                ' The Int32 is converted to the BorderStyle enum. Only 0 (None), 1 (FixedSingle)
                ' and 2 (Fixed3D) are applied; other values are ignored.
                If i >= 0 And i < 3 Then Ctrl.BorderStyle = i
            End Set
        End Property
        Public Property BackColor() As Drawing.Color
            Get
                Return Ctrl.BackColor
            End Get
            Set(ByVal Value As Drawing.Color)
                Ctrl.BackColor = Value
            End Set
        End Property
        Public Property ForeColor() As Drawing.Color
            Get
                Return Ctrl.ForeColor
            End Get
            Set(ByVal Value As Drawing.Color)
                Ctrl.ForeColor = Value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return Ctrl.Visible
            End Get
            Set(ByVal b As Boolean)
                Ctrl.Visible = b
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return Ctrl.Enabled
            End Get
            Set(ByVal b As Boolean)
                Ctrl.Enabled = b
            End Set
        End Property
        Public Property Dock() As Integer
            Get
                Return Ctrl.Dock
            End Get
            Set(ByVal i As Integer)
                ' The integer is cast directly to DockStyle.
                Ctrl.Dock = i
                ' Any dock value but Fill restores the bounds saved in the constructor.
                If i <> DockStyle.Fill Then
                    Ctrl.Height = OrigHeight
                    Ctrl.Width = OrigWidth
                    Ctrl.Top = OrigTop
                    Ctrl.Left = OrigLeft
                End If
            End Set
        End Property
        Public Property Wrap() As Boolean
            Get
                Return Ctrl.WordWrap
            End Get
            Set(ByVal b As Boolean)
                Ctrl.WordWrap = b
            End Set
        End Property
#End Region

#Region "Ctrl Events"
        ''' <summary>
        ''' Dispatches on the active mode. Number mode calls the check with decimals off and decimal
        ''' mode with decimals on, both passing AllowNegative. With no mode active, every key
        ''' passes.
        ''' </summary>
        Private Sub Ctrl_KeyPress _
        (ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs _
        ) Handles Ctrl.KeyPress

            If boIgnoreKey = False Then
                If boOnlyNumber = True Then
                    Check_NumericKey(Ctrl, e, False, AllowNegative)
                ElseIf boOnlyDecimal = True Then
                    Check_NumericKey(Ctrl, e, True, AllowNegative)
                ElseIf boOnlyLetter = True Then
                    ' And binds tighter than Or, so this accepts ASCII A to Z (65 to 90) or a to z
                    ' (97 to 122). Backspace, digits, space and accented letters fall outside both
                    ' ranges and are dropped.
                    If Asc(e.KeyChar) > 64 And Asc(e.KeyChar) < 91 Or _
                    Asc(e.KeyChar) > 96 And Asc(e.KeyChar) < 123 Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        End Sub
        Private Sub Ctrl_KeyDown _
        (ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs _
        ) Handles Ctrl.KeyDown
            ' Delete arrives as a KeyDown key and raises no KeyPress, so in IgnoreKey mode it is
            ' marked handled here instead.
            If boIgnoreKey = True Then
                If e.KeyCode = Keys.Delete Then
                    e.Handled = True
                End If
            End If
        End Sub
        Private Sub Ctrl_Validated _
                (ByVal sender As Object, _
                ByVal e As System.EventArgs _
                ) Handles Ctrl.Validated
            ' Validated fires after focus leaves the box. A parse failure in Format_Decimal is
            ' caught here, so the text stays as typed.
            Try
                Ctrl.Text = Format_Decimal(Ctrl.Text, intDecimals)
            Catch ex As Exception
            End Try

        End Sub
#End Region

#Region "IDisposable Members"

        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Disposes the wrapped TextBox as well, so the wrapper owns the box once Dispose is
            ' called.
            If Ctrl Is Nothing = False Then
                Ctrl.Dispose()
            End If
        End Sub

#End Region

    End Class

End Class
