Public Class Form1

    Dim callsignentered As Boolean
    Dim locatorentered As Boolean
    Dim powerentered As Boolean

    Dim conv_byte As Int32

    Dim c(11) As Byte
    Dim callsign(6) As Byte
    Dim encode_call(6) As Byte
    Dim locator(4) As Byte
    Dim power(2) As Byte
    Dim pwr_lvl As Byte                       ' Global variable - variable needed outside subroutine
    Dim S(162) As Byte
    Dim wsprSymb(162) As Byte
    Dim tempHex As Int32
    Dim callsignenter As String
    Dim fileFormatedSymb As String = ""       ' String to store formated Symbols in (with line breaks)
    Dim fileFormatedSymbhex As String = ""       ' String to store formated Symbols in hex (with line breaks)
    Dim FormatedSymb As String = ""           ' String to store formated Symbols in
    Dim FormatedSymbhex As String = ""           ' String to store formated Symbols in hex
    Dim locatorenter As String
    Dim powerenter As String
    Dim compt_bits As UInt32
    Dim conv As UInt64
    Dim N As UInt64
    Dim M As UInt64
    Dim M1 As UInt64
    Dim reg As UInt64       ' 7FFFFFFF = 2147483647
    ''' <summary>
    ''' Holds one sync bit per symbol, 162 in all, which becomes the low bit of each output symbol.
    ''' </summary>
    Dim Sync As Byte() =     ' Array holding ordered synchronisation bits
       {1, 1, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0, 1, 1, 1, 0, _
        0, 0, 1, 0, 0, 1, 0, 1, 1, 1, 1, 0, 0, 0, 0, 0, _
        0, 0, 1, 0, 0, 1, 0, 1, 0, 0, 0, 0, 0, 0, 1, 0, _
        1, 1, 0, 0, 1, 1, 0, 1, 0, 0, 0, 1, 1, 0, 1, 0, _
        0, 0, 0, 1, 1, 0, 1, 0, 1, 0, 1, 0, 1, 0, 0, 1, _
        0, 0, 1, 0, 1, 1, 0, 0, 0, 1, 1, 0, 1, 0, 1, 0, _
        0, 0, 1, 0, 0, 0, 0, 0, 1, 0, 0, 1, 0, 0, 1, 1, _
        1, 0, 1, 1, 0, 0, 1, 1, 0, 1, 0, 0, 0, 1, 1, 1, _
        0, 0, 0, 0, 0, 1, 0, 1, 0, 0, 1, 1, 0, 0, 0, 0, _
        0, 0, 0, 1, 1, 0, 1, 0, 1, 1, 0, 0, 0, 1, 1, 0, _
        0, 0}


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        TextBox_callsign.Focus()    ' give focus to callsign entery box
        Me.AcceptButton = Button_generate   ' Pressingentre after entering locator will start generation and won't behave as tab
    End Sub


    ''' <summary>
    ''' Builds the 162 symbols from callsignenter, locatorenter and powerenter, then fills both text
    ''' boxes and both file strings. Callers check the three entered flags first.
    ''' </summary>
    Private Sub generate()
        Dim Symboles As Int32              ' variable nécessaire dans Sub
        Dim i1, i2, i3, i4, i5, i6, i7, i8, i9 As Int32
        Dim Compt As Byte
        Dim a, Result As Byte
        Dim b As Byte                      ' variable nécessaire
        Dim Tamp As Byte()                 ' tableau intermédiaire pour la permutation binaire
        Dim Mono_Bit As Byte               ' variable nécessaire (un octet)

        FormatedSymb = ""                  ' empty formated Symbols string
        FormatedSymbhex = ""                  ' empty formated Symbols string

        fileFormatedSymb = ""             ' empty file formated Symbols string
        fileFormatedSymbhex = ""             ' empty file formated Symbols string

        For i1 = 0 To 5                            ' pad callsign with spaces
            callsign(i1) = 32
        Next i1

        ' Characters past the text length keep the space padding.
        For i1 = 1 To Len(callsignenter)           ' Convert user's callsign to ASCII decimal
            callsign(i1 - 1) = Asc(Mid(callsignenter, i1, 1))
        Next i1

        For i2 = 1 To Len(locatorenter)            ' Convert user's locator to ASCII decimal
            locator(i2 - 1) = Asc(Mid(locatorenter, i2, 1))
        Next i2

        For i3 = 1 To Len(powerenter)              ' Convert user's power to ASCII decimal
            power(i3 - 1) = Asc(Mid(powerenter, i3, 1))
        Next i3

        For i4 = 0 To 5                            ' Convert callsign using rules of K1JT
            ' A space (32) becomes 36, digits become 0-9 and letters 10-35.
            If callsign(i4) = Asc(" ") Then
                callsign(i4) = callsign(i4) + 4
            End If
            If callsign(i4) > 47 And callsign(i4) < 58 Then
                callsign(i4) = callsign(i4) - 48
            End If
            If callsign(i4) > 64 And callsign(i4) < 91 Then
                callsign(i4) = callsign(i4) - 55
            End If
            If callsign(i4) > 96 And callsign(i4) < 123 Then
                callsign(i4) = callsign(i4) - 87
            End If
        Next i4

        ' Index 2 must hold a digit. If it does not, the call moves one place right behind a space
        ' (36) and its sixth character is dropped, so "G4ABC" becomes " G4ABC".
        If callsign(2) > 9 Then
            encode_call(0) = 36                    ' if 2nd character of callsign is a digit then pad with a leading space
            For i4 = 0 To 4                        ' by using 36 rather than shortening callsign to 5 characters
                encode_call(i4 + 1) = callsign(i4)
            Next i4
        Else
            For i4 = 0 To 5
                encode_call(i4) = callsign(i4)
            Next i4
        End If

        N = encode_call(0)                         ' Pack the callsign as K1JT
        ' The ranges per position are 37, 36 and 10, then 27 for each of the last three. The
        ' largest N is 37*36*10*27*27*27 = 262,177,560, which is under 2^28 as the packing into
        ' c(0)-c(3) needs.
        N = CType((36 * N + encode_call(1)), UInt64)              ' large variable needed so set as decimal
        N = CType((10 * N + encode_call(2)), UInt64)              ' large variable needed so set as decimal
        N = CType((27 * N + encode_call(3) - 10), UInt64)         ' large variable needed so set as decimal
        N = CType((27 * N + encode_call(4) - 10), UInt64)         ' large variable needed so set as decimal
        N = CType((27 * N + encode_call(5) - 10), UInt64)         ' large variable needed so set as decimal

        For i5 = 0 To 3                            ' Convert gridsquare using rules of K1JT
            ' Uppercase letters count only from A to R.
            If (locator(i5) > 64) And (locator(i5) < 83) Then
                locator(i5) = locator(i5) - 65
            ElseIf (locator(i5) > 96) And (locator(i5) < 123) Then
                locator(i5) = locator(i5) - 97
            ElseIf (locator(i5) > 47) And (locator(i5) < 58) Then
                locator(i5) = locator(i5) - 48
            End If
        Next i5

        ' With "AA00", M1 = 180*179 = 32220.
        M1 = 180 * (179 - 10 * locator(0) - locator(2)) + 10 * locator(1) + locator(3)
        ' Two ASCII digits give the level, so "37" gives 10*3 + 7 = 37.
        pwr_lvl = 10 * (power(0) - 48) + power(1) - 48   ' Generate the power - affected by power variable's scope
        ' M must fit in 22 bits. With "AA00" and 37 it is 4,124,160 + 37 + 64 = 4,124,261.
        M = CType((128 * M1 + pwr_lvl + 64), UInt64)

        ' N's 28 bits, then M's 22 bits, go in MSB first. N fills c(0)-c(2) and the high nibble of
        ' c(3). M fills the low nibble of c(3) through the top two bits of c(6). CType throws if N
        ' >> 20 exceeds 255.
        c(0) = CType((N >> 20), Byte)              ' using the shift right and left os assignation
        c(1) = CType(((N >> 12) And &HFF), Byte)
        c(2) = CType(((N >> 4) And &HFF), Byte)
        c(3) = CType(((N << 4) And &HFF), Byte)

        c(3) = c(3) + CType(((M >> 18) And &HF), Byte)
        c(4) = CType(((M >> 10) And &HFF), Byte)
        c(5) = CType(((M >> 2) And &HFF), Byte)
        c(6) = CType(((M << 6) And &HFF), Byte)
        ' Every bit from bit 5 of c(6) onward is zero, so reg holds only zeros after the loop. reg
        ' is never reset in generate, and the next run depends on this.
        c(7) = &H0
        c(8) = &H0
        c(9) = &H0
        c(10) = &H0

        conv_byte = 0
        compt_bits = 0                         ' initialisation
        conv = c(0)
        Compt = 0                              ' compteur de symbôle

        ' There are 81 input bits: 28 for the callsign, 22 for locator and power, then 31 zeros
        ' that flush the 32-bit register. Two parity bits for each give the 162 symbols.
        For Symboles = 0 To 80                 ' allow for automatic flushing at the end

            ' A new byte is loaded every 8 bits. The last bit reads c(10), which is inside c's 12
            ' elements.
            If ((compt_bits Mod 8) = 0) Then
                conv = c(conv_byte)
                conv_byte = conv_byte + 1
            End If

            ' Bit 7 of conv is the next message bit, so bits go in MSB first; And binds looser
            ' than >> here.
            reg = reg Or (conv >> 7 And 1)        ' LSB of conv is shifted in reg

            ' Two parity taps per input bit give a rate 1/2 code, so S(2k) and S(2k+1) both come
            ' from input bit k.
            S(Compt) = CType(parity(reg And &HF2D05351), Byte)
            Compt = Compt + 1
            S(Compt) = CType(parity(reg And &HE4613C47), Byte)
            Compt = Compt + 1
            compt_bits += 1
            conv = conv << 1                  ' shift left the MSB to the LSB of reg
            ' The mask comes before the shift so reg stays within 32 bits. Both come after the
            ' parities so that the new LSB is counted.
            reg = reg And &H7FFFFFFF         ' mask to delete the MSB of 32 bits reg
            reg = reg << 1                   ' shift left bits of reg to make space at LSB

        Next Symboles

        ReDim Tamp(162)

        ' Each 8-bit index is bit-reversed, and the next S symbol goes to that slot when it is
        ' below 162. Exactly 162 of the 256 reversed values qualify, so every Tamp slot is filled
        ' once. Indexes 0, 1 and 2 give 0, 128 and 64, so S(0), S(1) and S(2) land in Tamp(0),
        ' Tamp(128) and Tamp(64).
        For Symboles = 0 To 255                              ' boucle des symboles (les 162 premiers parmi 255 pour le WSPR)
            a = CType(Symboles, Byte)                        ' préparation du nombre d'entrée
            Result = a
            Mono_Bit = 0
            For i6 = 0 To 7
                Mono_Bit = Mono_Bit << 1                     ' make room in Mono_bit
                Mono_Bit = Mono_Bit + (Result And 1)         ' copy LSB of Result in Mono_Bit
                Result = Result >> 1                         ' shift Result to the right
            Next
            a = Mono_Bit                                     ' Resulting a is the bit reversed index

            ' Rangement des n premiers bits dans le vecteur de transposition
            If (a < 162) Then
                Tamp(a) = S(b)
                b = b + 1
            End If
        Next Symboles

        ' Addition symbole de synchronisation avec transposition
        For i7 = 0 To 161
            ' The sync bit is the low bit and the data bit the high bit, so each symbol is 0 to 3.
            wsprSymb(i7) = CType((Sync(i7) + (2 * Tamp(i7))), Byte)
        Next i7

        ' process output and display
        For i8 = 0 To 160
            ' Generate output string both tu UI TextBox AND fileFormattedSymb for the file
            ' wsprSymb(i8) contains the symbol values (Decimal 0-3)
            FormatedSymb = FormatedSymb + Hex(wsprSymb(i8)) + ","       ' NO GetHex() Function needed at all.
            fileFormatedSymb = fileFormatedSymb + Hex(wsprSymb(i8)) + ","
            ' The file gets a line break after every 32 symbols, and symbols 160 and 161 end the
            ' last line.
            If i8 = 31 Or i8 = 63 Or i8 = 95 Or i8 = 127 Or i8 = 159 Then
                fileFormatedSymb = fileFormatedSymb + vbNewLine   ' add line break for file output (mainly for Arduino)
            End If
        Next i8

        FormatedSymb = FormatedSymb + Hex(wsprSymb(161))        ' To avoid the last "," after the last character
        fileFormatedSymb = fileFormatedSymb + Hex(wsprSymb(161))
        TextBox_symb.Text = FormatedSymb


        For i9 = 0 To 159 Step 4
            ' Four symbols go into each byte, the first in the top two bits: 3, 1, 0, 2 gives
            ' 192+16+0+2 = 0xD2.
            tempHex = wsprSymb(i9) * 64 + wsprSymb(i9 + 1) * 16 + wsprSymb(i9 + 2) * 4 + wsprSymb(i9 + 3)
            FormatedSymbhex = FormatedSymbhex + "0x"
            fileFormatedSymbhex = fileFormatedSymbhex + "0x"
            ' ToString("X") does not pad, so values below 16 need this zero.
            If tempHex < 16 Then                                ' add leading 0 if less that 0x10
                FormatedSymbhex = FormatedSymbhex + "0"
                fileFormatedSymbhex = fileFormatedSymbhex + "0"
            End If

            FormatedSymbhex = FormatedSymbhex + tempHex.ToString("X") + ", "
            fileFormatedSymbhex = fileFormatedSymbhex + tempHex.ToString("X") + ", "

            ' The file gets a line break after every eighth byte.
            If i9 = 28 Or i9 = 60 Or i9 = 92 Or i9 = 124 Or i9 = 156 Then
                fileFormatedSymbhex = fileFormatedSymbhex + vbNewLine        ' NO line breaks in UI textbox
            End If
        Next i9
        ' The last two symbols fill the top four bits and the rest are zero, giving 41 bytes in
        ' all. This value is below 16 only when it is 0.
        tempHex = wsprSymb(160) * 64 + wsprSymb(161) * 16
        FormatedSymbhex = FormatedSymbhex + "0x"
        fileFormatedSymbhex = fileFormatedSymbhex + "0x"
        If tempHex < 16 Then
            FormatedSymbhex = FormatedSymbhex + "0"
            fileFormatedSymbhex = fileFormatedSymbhex + "0"
        End If
        FormatedSymbhex = FormatedSymbhex + tempHex.ToString("X")        ' No "," needed at the end
        fileFormatedSymbhex = fileFormatedSymbhex + tempHex.ToString("X")
        TextBox_symbHex.Text = FormatedSymbhex
    End Sub


    ''' <summary>
    ''' Returns 1 when the low 32 bits of tempo hold an odd number of ones, else 0, as a boxed Byte.
    ''' &amp;HB has three ones and gives 1.
    ''' </summary>
    Public Function parity(ByVal tempo As UInt64) As Object
        ' parity check function taken from QEX article (http://www.arrl.org/files/file/QEX%20Files/Mar-Apr%202014-Taylor-QEX.PDF)
        Dim Par As Byte           ' variable temporaire pour le calcul de parité
        Dim i As Integer          ' data to obtain bit values of values
        For i = 0 To 31
            Par = CType((Par Xor (tempo And &H1)), Byte)
            tempo = tempo >> 1
        Next
        Return Par
    End Function


    Private Sub Button_generate_Click(sender As System.Object, e As System.EventArgs) Handles Button_generate.Click
        ' All three inputs must already be accepted by their change handlers.
        If callsignentered = True And locatorentered = True And powerentered = True Then
            generate()
            Button_symb_clipboard.Enabled = True
            Button_symb_hex_clipboard.Enabled = True
            ' A write failure only shows a message, and the generated symbols stay on screen.
            Try
                Dim outputFilePath As String = "WSPRSYMBS.txt"
                ' Ensure that the target does not exist - DO NOT WARN USER -
                Dim fs As System.IO.FileStream = System.IO.File.Create(outputFilePath)
                ' Add text to the file.
                Dim info As Byte() = New System.Text.UTF8Encoding(True).GetBytes("; Generated from WSPR encoder ZENNOMEX February 2015 " & vbNewLine & "; " & TextBox_callsign.Text & " " & TextBox_locator.Text & " " & ComboBox_power.Text & vbNewLine + vbNewLine)
                Dim info2 As Byte() = New System.Text.UTF8Encoding(True).GetBytes(fileFormatedSymb & vbNewLine & vbNewLine)
                Dim info3 As Byte() = New System.Text.UTF8Encoding(True).GetBytes("; WSPR Data Packed 4 symbols per byte - MSB first" & vbNewLine & vbNewLine)
                Dim info4 As Byte() = New System.Text.UTF8Encoding(True).GetBytes(fileFormatedSymbhex)
                fs.Write(info, 0, info.Length)
                fs.Write(info2, 0, info2.Length)
                fs.Write(info3, 0, info3.Length)
                fs.Write(info4, 0, info4.Length)
                ' Close the stream:
                fs.Close()
            Catch ex As Exception
                ' Let the user know what went wrong.
                MsgBox("File writing error" & vbNewLine & ex.Message)
            End Try
        Else    ' incomplete or incorrect data entry
            TextBox_symb.Clear()
            TextBox_symbHex.Clear()
            If callsignentered = False Then
                ErrorProvider1.SetError(TextBox_callsign, " Please enter callsign")
            End If
            If powerentered = False Then
                ErrorProvider3.SetError(ComboBox_power, " Please select power")
            End If
            Button_symb_clipboard.Enabled = False
            Button_symb_hex_clipboard.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Clipboard.SetText throws on an empty string, so this case clears the clipboard.
    ''' </summary>
    Private Sub Button_symb_clipboard_Click(sender As System.Object, e As System.EventArgs) Handles Button_symb_clipboard.Click
        If TextBox_symb.Text <> String.Empty Then
            Clipboard.SetText(TextBox_symb.Text)
        Else
            Clipboard.Clear()
        End If
    End Sub


    Private Sub Button_symb_hex_clipboard_Click(sender As System.Object, e As System.EventArgs) Handles Button_symb_hex_clipboard.Click
        If TextBox_symbHex.Text <> String.Empty Then
            Clipboard.SetText(TextBox_symbHex.Text)
        Else
            Clipboard.Clear()
        End If
    End Sub


    Private Sub ComboBox_power_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox_power.SelectedIndexChanged
        ' generate reads these two characters as decimal digits, so each item's text must begin
        ' with two digits.
        powerenter = ComboBox_power.Text.Substring(0, 2)
        powerentered = True
        ErrorProvider3.Clear()
    End Sub

    Private Sub Textbox_callsign_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox_callsign.KeyPress
        Dim Data As Integer          ' data to obtain bit values of entered value
        Data = Asc(e.KeyChar)
        If (Data >= Asc("A") AndAlso Data <= Asc("Z")) _
            OrElse (Data >= Asc("a") AndAlso Data <= Asc("z")) _
            OrElse (Data >= Asc("0") AndAlso Data <= Asc("9")) _
            OrElse (Data = Asc(vbBack)) Then      '  data will be accepted in textbox
        Else
            e.Handled = True       ' won't accept the text event
        End If
    End Sub

    Private Sub TextBox_callsign_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_callsign.TextChanged
        If TextBox_callsign.Text <> String.Empty Then
            callsignentered = True       ' Callsign has been entered
            callsignenter = TextBox_callsign.Text
            ErrorProvider1.Clear()
        Else
            callsignentered = False
            ErrorProvider1.SetError(TextBox_callsign, " Please enter callsign")
        End If
    End Sub


    Private Sub TextBox_locator_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox_locator.KeyPress

        Dim Data As Integer          ' data to obtain bit values of entered value
        ' The first two characters must be letters from A to R and the rest digits. The choice
        ' depends on the current length, not on the caret position.
        If TextBox_locator.TextLength < 2 Then
            Data = Asc(e.KeyChar)
            If (Data >= Asc("A") AndAlso Data <= Asc("R")) _
                OrElse (Data >= Asc("a") AndAlso Data <= Asc("r")) _
                OrElse (Data = Asc(vbBack)) Then      '  data will be accepted in textbox
            Else
                e.Handled = True       ' won't accept the text event
            End If
        Else
            Data = Asc(e.KeyChar)
            If (Data >= Asc("0") AndAlso Data <= Asc("9")) _
                OrElse (Data = Asc(vbBack)) Then      '  data will be accepted in textbox
            Else
                e.Handled = True       ' won't accept the text event
            End If
        End If

    End Sub

    Private Sub TextBox_locator_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_locator.TextChanged
        If TextBox_locator.Text <> String.Empty Then
            If TextBox_locator.TextLength = 4 Then
                locatorentered = True
                locatorenter = TextBox_locator.Text
                ErrorProvider2.Clear()
                ErrorProvider4.Clear()
            Else
                locatorentered = False
            End If
        Else
            locatorentered = False
            ErrorProvider4.Clear()
            ErrorProvider2.SetError(TextBox_locator, " Please enter locator")
        End If
    End Sub

    Private Sub TextBox_locator_Leave(sender As Object, e As System.EventArgs) Handles TextBox_locator.Leave
        If (TextBox_locator.TextLength < 4) And (TextBox_locator.Text <> String.Empty) Then
            ErrorProvider4.SetError(TextBox_locator, "Incorrect locator length")
        End If
    End Sub


End Class
