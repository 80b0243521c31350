''' <summary>
''' Drives Form1 as a user does: inputs through the controls, buttons through PerformClick.
''' Each test gets its own shown form and its own working folder, where Generate writes WSPRSYMBS.txt.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Const K1ABC_FN42_37 As String = "3,3,0,0,2,0,0,0,1,0,2,0,1,3,1,2,2,2,1,0,0,3,2,3,1,3,3,2,2,0,2,0,0,0,3,2,0,1,2,3,2,2,0,0,2,2,3,2,1,1,0,2,3,3,2,1,0,2,2,1,3,2,1,2,2,2,0,3,3,0,3,0,3,0,1,2,1,0,2,1,2,0,3,2,1,3,2,0,0,3,3,2,3,0,3,2,2,0,3,0,2,0,2,0,1,0,2,3,0,2,1,1,1,2,3,3,0,2,3,1,2,1,2,2,2,1,3,3,2,0,0,0,0,1,0,3,2,0,1,3,2,2,2,2,2,0,2,3,3,2,3,2,3,3,2,0,0,3,1,2,2,2"
    Const K1ABC_FN42_37_PACKED As String = "0xF0, 0x80, 0x48, 0x76, 0xA4, 0x3B, 0x7E, 0x88, 0x0E, 0x1B, 0xA0, 0xAE, 0x52, 0xF9, 0x29, 0xE6, 0xA3, 0xCC, 0xC6, 0x49, 0x8E, 0x78, 0x3E, 0xCE, 0x8C, 0x88, 0x4B, 0x25, 0x6F, 0x2D, 0x9A, 0x9F, 0x80, 0x13, 0x87, 0xAA, 0x8B, 0xEE, 0xF8, 0x36, 0xA0"

    ''' <summary>
    ''' Captured when the instance is built, before the constructor moves into the temporary folder,
    ''' so that Dispose can restore the directory the test run started in.
    ''' </summary>
    ReadOnly oldFolder As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' A fresh random folder per instance, so a WSPRSYMBS.txt written by one test is never read by
    ''' another.
    ''' </summary>
    ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The form is built by the field initializer, before the constructor body changes the current
    ''' directory. Generate writes WSPRSYMBS.txt by relative path, so the file lands in whatever
    ''' folder is current when the button is clicked.
    ''' </summary>
    ReadOnly form As New WindowsApplication2.Form1()

    Public Sub New()
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
        ' Showing the form lets Focus move between its boxes, which the validation test relies on.
        form.Show()
    End Sub

    ''' <summary>
    ''' The current directory is restored before the folder is deleted, because Windows refuses to
    ''' delete a folder that is still current.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.SetCurrentDirectory(oldFolder)
        Directory.Delete(folder, True)
    End Sub

    Private Function Box(name As String) As Control
        ' Looks up only direct children of the form by Name and returns Nothing for an unknown
        ' name, so a bad name shows up as a NullReferenceException in the caller.
        Return form.Controls(name)
    End Function

    Private Sub Click(name As String)
        CType(Box(name), Button).PerformClick()
    End Sub

    Private Sub Generate(callsign As String, locator As String, power As String)
        Box("TextBox_callsign").Text = callsign
        Box("TextBox_locator").Text = locator
        CType(Box("ComboBox_power"), ComboBox).SelectedItem = power
        Click("Button_generate")
    End Sub

    ' The error providers are components, not controls, so only reflection reaches them.
    Private Function ErrorOf(provider As String, name As String) As String
        ' Looks up the provider as a non-public instance property by its name. GetError returns an
        ' empty string when no error is set, which the tests compare against.
        Dim errors = CType(form.GetType().GetProperty(provider, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ErrorProvider)
        Return errors.GetError(Box(name))
    End Function

    ' Raises the box's own KeyPress event and tells whether the form let the key through.
    Private Function Accepts(name As String, key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        ' Calling OnKeyPress through reflection raises KeyPress to the form's handlers exactly as
        ' typing does. The key is accepted only if no handler set Handled.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box(name), New Object() {e})
        Return Not e.Handled
    End Function

    <Fact>
    Public Sub Start_opens_the_form_with_its_controls_and_power_levels()
        ' The True argument lets Activator use a non-public constructor.
        Dim app = Activator.CreateInstance(GetType(WindowsApplication2.Form1).Assembly.GetType("WindowsApplication2.My.MyApplication"), True)
        ' Calling OnCreateMainForm creates the startup form and stores it in MainForm without
        ' starting a message loop.
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim main = CType(app.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(app), Form)
        Assert.IsType(Of WindowsApplication2.Form1)(main)
        main.Show()
        For Each name In {"TextBox_callsign", "TextBox_locator", "ComboBox_power", "Button_generate", "TextBox_symb", "TextBox_symbHex",
                          "Button_symb_clipboard", "Button_symb_hex_clipboard", "Label1", "Label2", "Label3", "Label4", "Label5"}
            Assert.True(main.Controls(name).Visible, name)
        Next
        ' The items must match these strings exactly, because Generate selects the power by its
        ' text.
        Assert.Equal({"00 dBm", "03 dBm", "07 dBm", "10 dBm", "13 dBm", "17 dBm", "20 dBm", "23 dBm", "27 dBm", "30 dBm",
                      "33 dBm", "37 dBm", "40 dBm", "43 dBm", "47 dBm", "50 dBm", "53 dBm", "57 dBm", "60 dBm"},
                     CType(main.Controls("ComboBox_power"), ComboBox).Items.Cast(Of String)())
        main.Dispose()
    End Sub

    <Fact>
    Public Sub Generate_shows_the_symbols_and_writes_the_file()
        Generate("K1ABC", "FN42", "37 dBm")
        Assert.Equal(K1ABC_FN42_37, Box("TextBox_symb").Text)
        Assert.Equal(K1ABC_FN42_37_PACKED, Box("TextBox_symbHex").Text)
        Dim lines = File.ReadAllLines("WSPRSYMBS.txt")
        ' lines(1) is the second line of the file.
        Assert.Equal("; K1ABC FN42 37 dBm", lines(1))
        ' Concatenating rows 3 to 8 gives back the exact text, so the rows split it with no added
        ' separators. Here 5×64+3 = 323 characters, which is 162 one-digit values and 161 commas.
        Assert.Equal(K1ABC_FN42_37, String.Concat(lines.Skip(3).Take(6)))
        Assert.Equal({64, 64, 64, 64, 64, 3}, lines.Skip(3).Take(6).Select(Function(line) line.Length))
        ' The packed text is 41 entries of "0xNN, " minus the final ", ", which gives 41×6−2 = 244
        ' = 5×48+4 characters over rows 12 to 17.
        Assert.Equal(K1ABC_FN42_37_PACKED, String.Concat(lines.Skip(12).Take(6)))
        Assert.Equal({48, 48, 48, 48, 48, 4}, lines.Skip(12).Take(6).Select(Function(line) line.Length))
    End Sub

    <Fact>
    Public Sub Generate_with_an_input_missing_clears_and_disables()
        ' With every input empty, a click sets errors on the callsign and the power.
        Click("Button_generate")
        Assert.Equal(" Please enter callsign", ErrorOf("ErrorProvider1", "TextBox_callsign"))
        Assert.Equal(" Please select power", ErrorOf("ErrorProvider3", "ComboBox_power"))
        Assert.False(Box("Button_symb_clipboard").Enabled)

        ' A valid run enables both copy buttons. Emptying one input and clicking again must blank
        ' both outputs and disable both buttons, not leave the previous symbols in place.
        Generate("K1ABC", "FN42", "37 dBm")
        Assert.True(Box("Button_symb_hex_clipboard").Enabled)
        Box("TextBox_callsign").Text = ""
        Click("Button_generate")
        Assert.Equal("", Box("TextBox_symb").Text)
        Assert.Equal("", Box("TextBox_symbHex").Text)
        Assert.False(Box("Button_symb_clipboard").Enabled)
        Assert.False(Box("Button_symb_hex_clipboard").Enabled)

        Generate("K1ABC", "FN42", "37 dBm")
        ' A three-character locator counts as invalid input too.
        Box("TextBox_locator").Text = "FN4"
        Click("Button_generate")
        Assert.Equal("", Box("TextBox_symb").Text)
    End Sub

    <Fact>
    Public Sub Copy_buttons_put_their_box_on_the_clipboard()
        ' The clipboard is seeded with text so the next assertion shows that copying an empty
        ' symbol box removes what was there.
        Clipboard.SetText("old")
        Click("Button_symb_clipboard")
        Assert.False(Clipboard.ContainsText())

        Generate("K1ABC", "FN42", "37 dBm")
        Click("Button_symb_clipboard")
        Assert.Equal(K1ABC_FN42_37, Clipboard.GetText())
        Click("Button_symb_hex_clipboard")
        Assert.Equal(K1ABC_FN42_37_PACKED, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub Keys_are_filtered_as_typed()
        ' Letters of either case, digits and Backspace pass in the callsign box.
        For Each key In "Kz7" & vbBack
            Assert.True(Accepts("TextBox_callsign", key), key)
        Next
        For Each key In "/ -"
            Assert.False(Accepts("TextBox_callsign", key), key)
        Next
        ' The locator box accepts a lowercase letter at the first position but rejects S in either
        ' case.
        Assert.True(Accepts("TextBox_locator", "f"c))
        For Each key In "Ss"
            Assert.False(Accepts("TextBox_locator", key), key)
        Next
        ' A digit is refused while the box is empty and allowed once two characters are present.
        ' At that point a letter is refused, while Backspace is always let through.
        Assert.False(Accepts("TextBox_locator", "4"c))
        Box("TextBox_locator").Text = "FN"
        Assert.True(Accepts("TextBox_locator", "4"c))
        Assert.False(Accepts("TextBox_locator", "N"c))
        Assert.True(Accepts("TextBox_locator", vbBack(0)))
    End Sub

    <Fact>
    Public Sub Incomplete_or_emptied_inputs_set_their_errors()
        ' The length error is set only when focus leaves a locator holding three characters.
        Box("TextBox_locator").Focus()
        Box("TextBox_locator").Text = "FN4"
        Box("TextBox_callsign").Focus()
        Assert.Equal("Incorrect locator length", ErrorOf("ErrorProvider4", "TextBox_locator"))

        ' Emptying the text sets the "Please enter" error without any change of focus. Emptying
        ' the locator also clears its length error.
        Box("TextBox_callsign").Text = "K1ABC"
        Box("TextBox_callsign").Text = ""
        Assert.Equal(" Please enter callsign", ErrorOf("ErrorProvider1", "TextBox_callsign"))
        Box("TextBox_locator").Text = ""
        Assert.Equal(" Please enter locator", ErrorOf("ErrorProvider2", "TextBox_locator"))
        Assert.Equal("", ErrorOf("ErrorProvider4", "TextBox_locator"))
    End Sub

    <Fact>
    Public Sub A_lowercase_call_with_a_letter_third_on_a_second_run()
        Generate("K1ABC", "FN42", "37 dBm")
        ' A second run with a lowercase callsign and locator must fully replace the first run's
        ' output.
        Generate("g4abc", "io91", "20 dBm")
        Assert.Equal("3,3,2,2,0,0,2,2,1,0,0,0,3,3,3,0,2,0,1,2,2,3,0,3,1,1,1,2,0,2,2,2,0,0,1,2,0,3,2,1,0,0,2,2,2,0,1,2,1,3,2,2,3,1,2,1,0,0,0,1,3,2,1,0,2,0,0,1,3,0,1,2,3,0,1,2,3,2,0,3,2,2,1,0,3,1,0,0,2,3,3,0,3,0,1,0,2,0,1,2,0,2,2,2,3,0,0,1,2,2,1,3,1,0,1,1,2,2,1,3,2,3,0,2,2,1,3,1,2,2,2,0,0,1,0,3,2,2,3,1,0,2,0,0,2,2,2,3,1,0,3,0,1,3,0,2,2,3,1,0,2,0",
                     Box("TextBox_symb").Text)
        Assert.Equal("0xFA, 0x0A, 0x40, 0xFC, 0x86, 0xB3, 0x56, 0x2A, 0x06, 0x39, 0x0A, 0x86, 0x7A, 0xD9, 0x01, 0xE4, 0x81, 0xC6, 0xC6, 0xE3, 0xA4, 0xD0, 0xBC, 0xC4, 0x86, 0x2A, 0xC1, 0xA7, 0x45, 0xA7, 0xB2, 0x9D, 0xA8, 0x13, 0xAD, 0x20, 0xAB, 0x4C, 0x72, 0xB4, 0x80",
                     Box("TextBox_symbHex").Text)
    End Sub

End Class
