<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBox_callsign = New System.Windows.Forms.TextBox()
        Me.TextBox_locator = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_symb_clipboard = New System.Windows.Forms.Button()
        Me.TextBox_symb = New System.Windows.Forms.TextBox()
        Me.ComboBox_power = New System.Windows.Forms.ComboBox()
        Me.Button_generate = New System.Windows.Forms.Button()
        Me.TextBox_symbHex = New System.Windows.Forms.TextBox()
        Me.Button_symb_hex_clipboard = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider2 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider3 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider4 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_callsign
        '
        Me.TextBox_callsign.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TextBox_callsign.CausesValidation = False
        Me.TextBox_callsign.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.TextBox_callsign, "TextBox_callsign")
        Me.TextBox_callsign.Name = "TextBox_callsign"
        '
        'TextBox_locator
        '
        Me.TextBox_locator.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TextBox_locator.CausesValidation = False
        Me.TextBox_locator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.TextBox_locator, "TextBox_locator")
        Me.TextBox_locator.Name = "TextBox_locator"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Button_symb_clipboard
        '
        resources.ApplyResources(Me.Button_symb_clipboard, "Button_symb_clipboard")
        Me.Button_symb_clipboard.Name = "Button_symb_clipboard"
        Me.Button_symb_clipboard.UseVisualStyleBackColor = True
        '
        'TextBox_symb
        '
        Me.TextBox_symb.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TextBox_symb, "TextBox_symb")
        Me.TextBox_symb.Name = "TextBox_symb"
        Me.TextBox_symb.ReadOnly = True
        Me.TextBox_symb.TabStop = False
        '
        'ComboBox_power
        '
        Me.ComboBox_power.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_power.FormattingEnabled = True
        Me.ComboBox_power.Items.AddRange(New Object() {resources.GetString("ComboBox_power.Items"), resources.GetString("ComboBox_power.Items1"), resources.GetString("ComboBox_power.Items2"), resources.GetString("ComboBox_power.Items3"), resources.GetString("ComboBox_power.Items4"), resources.GetString("ComboBox_power.Items5"), resources.GetString("ComboBox_power.Items6"), resources.GetString("ComboBox_power.Items7"), resources.GetString("ComboBox_power.Items8"), resources.GetString("ComboBox_power.Items9"), resources.GetString("ComboBox_power.Items10"), resources.GetString("ComboBox_power.Items11"), resources.GetString("ComboBox_power.Items12"), resources.GetString("ComboBox_power.Items13"), resources.GetString("ComboBox_power.Items14"), resources.GetString("ComboBox_power.Items15"), resources.GetString("ComboBox_power.Items16"), resources.GetString("ComboBox_power.Items17"), resources.GetString("ComboBox_power.Items18")})
        resources.ApplyResources(Me.ComboBox_power, "ComboBox_power")
        Me.ComboBox_power.Name = "ComboBox_power"
        '
        'Button_generate
        '
        resources.ApplyResources(Me.Button_generate, "Button_generate")
        Me.Button_generate.Name = "Button_generate"
        Me.Button_generate.UseVisualStyleBackColor = True
        '
        'TextBox_symbHex
        '
        Me.TextBox_symbHex.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TextBox_symbHex, "TextBox_symbHex")
        Me.TextBox_symbHex.Name = "TextBox_symbHex"
        Me.TextBox_symbHex.ReadOnly = True
        '
        'Button_symb_hex_clipboard
        '
        resources.ApplyResources(Me.Button_symb_hex_clipboard, "Button_symb_hex_clipboard")
        Me.Button_symb_hex_clipboard.Name = "Button_symb_hex_clipboard"
        Me.Button_symb_hex_clipboard.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ErrorProvider2
        '
        Me.ErrorProvider2.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider2.ContainerControl = Me
        '
        'ErrorProvider3
        '
        Me.ErrorProvider3.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider3.ContainerControl = Me
        '
        'ErrorProvider4
        '
        Me.ErrorProvider4.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider4.ContainerControl = Me
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Name = "Label4"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button_symb_hex_clipboard)
        Me.Controls.Add(Me.TextBox_symbHex)
        Me.Controls.Add(Me.Button_generate)
        Me.Controls.Add(Me.ComboBox_power)
        Me.Controls.Add(Me.TextBox_symb)
        Me.Controls.Add(Me.Button_symb_clipboard)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_locator)
        Me.Controls.Add(Me.TextBox_callsign)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_callsign As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_locator As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_symb_clipboard As System.Windows.Forms.Button
    Public WithEvents TextBox_symb As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_power As System.Windows.Forms.ComboBox
    Friend WithEvents Button_generate As System.Windows.Forms.Button
    Friend WithEvents TextBox_symbHex As System.Windows.Forms.TextBox
    Friend WithEvents Button_symb_hex_clipboard As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrorProvider2 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrorProvider3 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrorProvider4 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
