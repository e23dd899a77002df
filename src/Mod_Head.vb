' Shared helpers for the Windows Forms screens fall into a few groups. Some filter keystrokes in
' text boxes. Some reduce strings to digits or letters. Some snap date ranges to whole months.
' Some format and check Brazilian CPF, CNPJ, phone and postal numbers, and some strip control-name
' prefixes so that a control's name can serve as a table or column name. Others build SQL
' fragments for user and default columns, drive a status-strip progress bar, clear controls, and
' load images from recordsets or resources. Numeric_Only feeds the CPF/CNPJ routines and
' Format_Phone, and Get_Last_Day_Month feeds the month-period helpers. Several routines read
' shared state from Clas_Main and Clas_MySQL: the current user, the default area code, the message
' caption and the schema name.
Imports System.IO
Imports System.Text.RegularExpressions

Public Module Mod_Head
#Region "Variable to generic insert or update"

    ReadOnly Property User_Table_Update As String
        Get
            Return "UPDATE"
        End Get
    End Property

    ''' <summary>
    ''' Set_User_Table_Name and Set_Values_Columns_Default compare Type_Query against this value
    ''' only. Any other text, including their empty default, takes the UPDATE branch.
    ''' </summary>
    ReadOnly Property User_Table_Insert As String
        Get
            Return "INSERT"
        End Get
    End Property
#End Region

#Region "Character and Special Character"
    ''' <summary>
    ''' Lets through only the letters A, B and C, in either case because the key is upper-cased
    ''' before comparing. Every other key, backspace included, has its KeyChar overwritten.
    ''' </summary>
    Public Sub Character_Phase_Only_Valid_KeyPress(ByVal e As KeyPressEventArgs)
        If Asc(e.KeyChar.ToString.ToUpper) <> Asc("A") AndAlso Asc(e.KeyChar.ToString.ToUpper) <> Asc("B") AndAlso Asc(e.KeyChar.ToString.ToUpper) <> Asc("C") Then
            e.KeyChar = ""
        End If
    End Sub

    Public Sub Character_Only_Valid_KeyPress(ByVal e As KeyPressEventArgs)
        ' And binds tighter than Or, so this reads as (letter A–Z) Or (digit 0–9) Or backspace
        ' (code 8). Anything outside those three has its KeyChar overwritten.
        If Not (Asc(e.KeyChar.ToString.ToUpper) >= Asc("A") And Asc(e.KeyChar.ToString.ToUpper) <= Asc("Z") Or
            Asc(e.KeyChar.ToString.ToUpper) >= Asc("0") And Asc(e.KeyChar.ToString.ToUpper) <= Asc("9") Or
            Asc(e.KeyChar) = 8) Then e.KeyChar = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the string from the characters the regex keeps: ASCII letters, digits and
    ''' whitespace. "Rua 1-A, nº5" becomes "Rua 1A n5", and accented letters such as "ã" are dropped
    ''' because the class covers only the plain ASCII ranges.
    ''' </summary>
    Public Function Remove_Character_Special(ByVal Value As String) As String
        Dim NewText As String = String.Empty
        Dim pattern As String = "[0-9a-zA-Z\s]"
        Dim match As Match

        For Each match In Regex.Matches(Value, pattern)
            NewText &= match.Value
        Next
        Return NewText
    End Function

    ''' <summary>
    ''' Keeps only the digits, in order. "123.456.789-09" gives "12345678909", and text without
    ''' digits gives an empty string, which the CPF/CNPJ and phone routines treat as "no number".
    ''' </summary>
    Public Function Numeric_Only(ByVal Value As String) As String
        Dim NewText As String = String.Empty
        Dim pattern As String = "[0-9]"
        Dim match As Match

        For Each match In Regex.Matches(Value, pattern)
            NewText &= match.Value
        Next
        Return NewText
    End Function

    ''' <summary>
    ''' Key_Ascii is ByRef, so a rejected key becomes Nothing in the caller's variable. Digits and
    ''' backspace are always kept. When Key_Special is non-blank it is kept as well, so
    ''' Integer_Only(ch, ","c) keeps a typed comma but clears an "a".
    ''' </summary>
    Public Sub Integer_Only(ByRef Key_Ascii As Char, Optional ByVal Key_Special As Char = Nothing)
        If Key_Special.ToString.Trim.Length = 0 Then
            If Asc(Key_Ascii) < Asc("0") Or Asc(Key_Ascii) > Asc("9") Then
                If Asc(Key_Ascii) <> 8 Then
                    Key_Ascii = Nothing
                End If
            End If
        Else
            If (Asc(Key_Ascii) < Asc("0") Or Asc(Key_Ascii) > Asc("9")) And (Asc(Key_Ascii) <> Asc(Key_Special)) Then
                If Asc(Key_Ascii) <> 8 Then
                    Key_Ascii = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' sender is late-bound, so it must expose Tag, Text and SelectionStart, as a TextBox does.
    ''' Rejection is done by setting e.Handled, and the function returns True on every path.
    ''' </summary>
    Public Function Decimal_Only(ByVal sender As Object, ByRef e As KeyPressEventArgs, Optional ByVal Numeric_Precision As Integer = 19, Optional ByVal Numeric_Scale As Integer = 2) As Boolean
        With sender
            ' Tag is read as "precision;scale", e.g. "10;2". When it holds both, these values
            ' override the optional parameters.
            Dim Key_Decimal() As String = Split(.Tag, ";")
            ' A Tag without a semicolon splits into a single element, so the precision and scale
            ' passed in stay as they are.
            If Key_Decimal.Length > 1 Then
                Numeric_Precision = Key_Decimal(0)
                Numeric_Scale = Key_Decimal(1)
            End If
            If Asc(e.KeyChar) <> 8 Then
                If Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9") Then
                    ' Comma (44) and minus (45) are each allowed once anywhere in the text; a
                    ' second one is swallowed. Every other non-digit except backspace is rejected.
                    If Asc(e.KeyChar) = 44 Then
                        If InStr(.Text, Chr(44)) > 0 Then
                            e.Handled = True
                        End If
                    ElseIf Asc(e.KeyChar) = 45 Then
                        If InStr(.Text, Chr(45)) > 0 Then
                            e.Handled = True
                        End If
                    Else
                        e.Handled = True
                    End If
                ElseIf Asc(e.KeyChar) >= Asc("0") And Asc(e.KeyChar) <= Asc("9") Then
                    ' When the integer part is full, a comma is appended before the digit arrives.
                    ' With Tag "10;2", eight digits "12345678" turn into "12345678,", the caret
                    ' moves to the end, and the ninth digit lands after the comma.
                    If Len(.Text) = (Numeric_Precision - Numeric_Scale) Then
                        If InStr(.Text, Chr(44)) = 0 Then
                            .Text &= Chr(44)
                            .SelectionStart = Len(.Text)
                        End If
                    End If
                End If
            End If
        End With
        Return True
    End Function

#End Region

#Region "Numeric"
    ''' <summary>
    ''' Int floors, so negatives move away from zero: 3.14159 at scale 2 gives 3.14, but -1.234
    ''' gives -1.24.
    ''' </summary>
    Public Function Truncate_Decimal(ByVal Value As Double, Optional ByVal Scale As Integer = 0) As Double
        ' The product is taken in Decimal, so 0.29 * 100 gives 29 and not 28.999999999999996.
        Return Int(CDec(Value) * CDec(10 ^ Scale)) / 10 ^ Scale
    End Function

    ''' <summary>
    ''' Only the scale half of a "precision;scale" Tag is used, and a Tag without the semicolon
    ''' fails when the second element is read. A scale of 2 builds the pattern "#,##0.00", and
    ''' non-numeric text is formatted as 0. Separators follow the current culture.
    ''' </summary>
    Public Sub Format_Number_Tag(ByRef TextBox_Owner As TextBox)
        If Not (TextBox_Owner.Tag Is Nothing) Then
            Dim Key_Decimal() As String = Split(TextBox_Owner.Tag, ";")
            TextBox_Owner.Text = Format(Convert.ToDouble(IIf(IsNumeric(TextBox_Owner.Text), TextBox_Owner.Text, 0)), "#," & StrDup(CInt(Key_Decimal(1)), "#") & "0." & StrDup(CInt(Key_Decimal(1)), "0"))
        End If
    End Sub
#End Region

#Region "Text"
    ''' <summary>
    ''' In full mode every word is proper-cased, and then the listed connector words are lowered
    ''' when a space, comma or period surrounds them. "RUA DA PRAIA" becomes "Rua Da Praia " and
    ''' then "Rua da Praia". The first word has no leading space, so it keeps its capital.
    ''' </summary>
    Public Function Get_First_ToUpper(ByVal Value As String, Optional ByVal Only_First_Letter As Boolean = False) As String
        Dim Words_Lower() As String = {"A", "As", "Á", "Ás", "À", "Às", "E", "Es", "É", "És", "O", "Os", "Da", "Das", "De", "Des", "Do", "Dos", "Com", "Para", "Pra", "S/n", "Sn", "Sem", "Sao", "São", "Que", "For", "Se", "Não", "Sei", "Ser"}
        If Not Only_First_Letter Then
            ' The trailing space lets the last word match the " Word " pattern, and the final Trim
            ' removes it again.
            Value = StrConv(Value, VbStrConv.ProperCase) & " "
            For Each Word As String In Words_Lower
                ' Replace compares case-sensitively here, so the list entries are written in
                ' proper case to match StrConv's output.
                Value = Replace(Value, " " & Word & " ", " " & LCase(Word) & " ")
                Value = Replace(Value, " " & Word & ",", " " & LCase(Word) & ",")
                Value = Replace(Value, " " & Word & ".", " " & LCase(Word) & ".")
                ' A comma or period directly followed by a listed word also gains a space, so ",De
                ' " becomes ", de ".
                Value = Replace(Value, "," & Word & " ", ", " & LCase(Word) & " ")
                Value = Replace(Value, "." & Word & " ", ". " & LCase(Word) & " ")
            Next
            Return Trim(Value)
        Else
            ' Only the first character is upper-cased and the rest lowered, so "sÃO paulo" gives
            ' "São paulo".
            Return Trim(Left(Value, 1).ToUpper & Mid(Value, 2).ToLower)
        End If
    End Function
#End Region

#Region "Calendar"
    ''' <summary>
    ''' Builds the first day of the following month and asks DateSerial for day 0 of it, which is
    ''' the last day of the requested month. Month 12 becomes month 13, which DateSerial rolls into
    ''' January of the next year, and day 0 of that is 31 December, giving 31. February of a leap
    ''' year gives 29.
    ''' </summary>
    Public Function Get_Last_Day_Month(ByVal Month As Integer, ByVal Year As Integer) As Integer
        Dim pDateRef As Date = DateSerial(Year, Month + 1, 1)
        Return DateAndTime.Day(DateSerial(DateAndTime.Year(pDateRef), DateAndTime.Month(pDateRef), DateAndTime.Day(pDateRef) - 1))
    End Function

    ''' <summary>
    ''' DateSerial normalises the inputs, and the first of a month is always day 1, so every valid
    ''' input returns 1.
    ''' </summary>
    Public Function Get_First_Day_Month(ByVal Month As Integer, ByVal Year As Integer) As Integer
        Dim pDateRef As Date = DateSerial(Year, Month, 1)
        Return DateAndTime.Day(DateSerial(DateAndTime.Year(pDateRef), DateAndTime.Month(pDateRef), DateAndTime.Day(pDateRef)))
    End Function

    ''' <summary>
    ''' Both dates are widened in place: the start goes to the first of its month at midnight and
    ''' the finish to its last day at 23:59:59. The date is joined to a time string and converted
    ''' back to Date implicitly, so the parse follows the current culture.
    ''' </summary>
    Public Sub Get_Period_Between_Dates(ByRef Date_Start As Date, ByRef Date_Finish As Date)
        Date_Start = DateSerial(Date_Start.Year, Date_Start.Month, 1) & " 00:00:00"
        Date_Finish = DateSerial(Date_Finish.Year, Date_Finish.Month, Get_Last_Day_Month(Date_Finish.Month, Date_Finish.Year)) & " 23:59:59"
    End Sub

    ''' <summary>
    ''' The start picker is always snapped to the first of its month. With Month_Set &gt; 0 the
    ''' range runs Month_Set months forward, unless that would reach today or later; in that case it
    ''' ends at the close of the start month and begins Month_Set months earlier. Starting in
    ''' January with Month_Set 2, the finish is 31 March when 1 March is before today.
    ''' </summary>
    Public Sub Get_Period_Between_DateTimePicker(ByRef Dtp_Start As DateTimePicker, ByRef Dtp_Finish As DateTimePicker, Optional ByVal Month_Set As Integer = 0)

        ' Nothing is changed unless both pickers are supplied.
        If Not Dtp_Start Is Nothing And Not Dtp_Finish Is Nothing Then
            Dtp_Start.Value = DateSerial(Dtp_Start.Value.Year, Dtp_Start.Value.Month, 1)
            If Month_Set > 0 Then
                If DateAdd(DateInterval.Month, Month_Set, Dtp_Start.Value).Date < Date.Now.Date Then
                    Dtp_Finish.Value = DateAdd(DateInterval.Month, Month_Set, Dtp_Start.Value)
                    Dtp_Finish.Value = DateSerial(Dtp_Finish.Value.Year, Dtp_Finish.Value.Month, Get_Last_Day_Month(Dtp_Finish.Value.Month, Dtp_Finish.Value.Year))
                Else
                    ' When the forward end is not before today, the start month becomes the last
                    ' month of the range.
                    Dtp_Finish.Value = DateSerial(Dtp_Start.Value.Year, Dtp_Start.Value.Month, Get_Last_Day_Month(Dtp_Start.Value.Month, Dtp_Start.Value.Year))
                    Dtp_Start.Value = DateAdd(DateInterval.Month, -Month_Set, Dtp_Start.Value)
                End If
            Else
                ' With no Month_Set, the range is exactly the start picker's month.
                Dtp_Finish.Value = DateSerial(Dtp_Start.Value.Year, Dtp_Start.Value.Month, Get_Last_Day_Month(Dtp_Start.Value.Month, Dtp_Start.Value.Year))
            End If
        End If
    End Sub

#End Region

#Region "Format and Valid: CPF and CNPJ"
    ''' <summary>
    ''' More than 11 digits are treated as CNPJ, 1–11 as CPF, and no digits return "". With Valid
    ''' set, an invalid number shows a message, returns the bare digits unformatted and sets
    ''' Lock_LostFocus to False. The function never sets it back to True, so the caller's variable
    ''' keeps whatever it held on success.
    ''' </summary>
    Public Function Get_Format_Valid_Cpf_Cnpj(ByVal Value As String, Optional ByVal Valid As Boolean = False, Optional ByRef Lock_LostFocus As Boolean = True) As String
        Dim Get_Cpf_Cnpj As String = Numeric_Only(Value)
        If Get_Cpf_Cnpj.Length > 11 Then
            If Valid Then
                If IsValid_Cnpj(Get_Cpf_Cnpj) Then
                    Get_Cpf_Cnpj = Format_Cnpj(Get_Cpf_Cnpj)
                Else
                    MessageBox.Show("CNPJ inválido!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Lock_LostFocus = False
                End If
            Else
                Get_Cpf_Cnpj = Format_Cnpj(Get_Cpf_Cnpj)
            End If
        ElseIf Get_Cpf_Cnpj.Length > 0 Then
            If Valid Then
                If IsValid_Cpf(Get_Cpf_Cnpj) Then
                    Get_Cpf_Cnpj = Format_Cpf(Get_Cpf_Cnpj)
                Else
                    MessageBox.Show("CPF inválido!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Lock_LostFocus = False
                End If
            Else
                Get_Cpf_Cnpj = Format_Cpf(Get_Cpf_Cnpj)
            End If
        End If
        Return Get_Cpf_Cnpj
    End Function

    ''' <summary>
    ''' Pads to 14 digits, keeping the rightmost 14 when there are more. For I = 5 the first 12
    ''' digits are weighted 5,4,3,2,9,8,7,6,5,4,3,2; for I = 6 the first 13 are weighted
    ''' 6,5,4,3,2,9,…,2. A remainder below 2 gives check digit 0, otherwise 11 minus the remainder.
    ''' Eleven digits or fewer return False.
    ''' </summary>
    Public Function IsValid_Cnpj(ByVal Value As String) As Boolean
        Dim Valid As Boolean = False
        Dim Primeiro_Verificador As Integer = 0
        Dim Segundo_Verificador As Integer = 0
        Dim Multiplicador As Integer = 0, Soma As Long = 0

        Value = Numeric_Only(Value)
        If Value.Length > 11 Then
            Value = Right(StrDup(14, "0") & Value, 14)
            For I As Integer = 5 To 6
                Soma = 0
                Multiplicador = I
                For J As Integer = 1 To I + 7 Step 1
                    Soma += Val(Mid(Value, J, 1)) * Multiplicador
                    ' The weight counts down to 2 and then wraps to 9.
                    Multiplicador = IIf(Multiplicador > 2, Multiplicador - 1, 9)
                Next J
                Soma = Soma Mod (11)
                If I = 5 Then
                    Primeiro_Verificador = IIf(Soma > 1, 11 - Soma, 0)
                ElseIf I = 6 Then
                    Segundo_Verificador = IIf(Soma > 1, 11 - Soma, 0)
                End If
            Next I
            ' Each check digit is 0–9, so the two CStr values join into exactly two characters to
            ' compare with the last two digits.
            If CStr(Primeiro_Verificador) & CStr(Segundo_Verificador) = Right(Value, 2) Then
                Valid = True
            End If
        End If
        Return Valid
    End Function

    ''' <summary>
    ''' Pads to 11 digits and computes both CPF check digits. For 123456789 the first sum with
    ''' weights 10…2 is 210, the remainder is 1, and 11 − 1 = 10 becomes 0. The second sum with
    ''' weights 11…2 over 1234567890 is 255, the remainder is 2, and the digit is 9. So
    ''' "12345678909" passes.
    ''' </summary>
    Public Function IsValid_Cpf(ByVal Value As String) As Boolean
        Dim Valid As Boolean = False
        Dim Primeiro_Verificador As Integer = 0
        Dim Segundo_Verificador As Integer = 0

        Value = Numeric_Only(Value)
        If Value.Length > 0 Then
            Value = Right(StrDup(11, "0") & Numeric_Only(Value), 11)
            ' Eleven equal digits (a lone zero among them) pass the check digits but are no CPF.
            If Value = StrDup(11, Value(0)) Then Return False

            For I As Integer = 1 To 9
                Primeiro_Verificador += Val(Mid(Value, I, 1)) * (11 - I)
            Next I
            ' x − Int(x / 11) * 11 is the remainder of x divided by 11 for these non-negative
            ' sums.
            Primeiro_Verificador = 11 - (Primeiro_Verificador - (Int(Primeiro_Verificador / 11) * 11))
            If Primeiro_Verificador = 10 Or Primeiro_Verificador = 11 Then Primeiro_Verificador = 0

            For I As Integer = 1 To 10
                Segundo_Verificador += Val(Mid(Value, I, 1)) * (12 - I)
            Next I
            Segundo_Verificador = 11 - (Segundo_Verificador - (Int(Segundo_Verificador / 11) * 11))
            If Segundo_Verificador = 10 Or Segundo_Verificador = 11 Then Segundo_Verificador = 0

            If CStr(Primeiro_Verificador) & CStr(Segundo_Verificador) = Right(Value, 2) Then
                Valid = True
            End If
        End If
        Return Valid
    End Function

    ''' <summary>
    ''' Expects digits only; nothing is stripped. Values of 12 or more characters are padded to 14
    ''' and masked, so "12345678000195" becomes "12.345.678/0001-95". Shorter values come back
    ''' unchanged.
    ''' </summary>
    Public Function Format_Cnpj(ByVal Value As String) As String
        If Value.Trim.Length > 11 Then
            Value = Right(StrDup(14, "0") & Value, 14)
            Return Mid(Value, 1, 2) & "." & Mid(Value, 3, 3) & "." & Mid(Value, 6, 3) & "/" & Mid(Value, 9, 4) & "-" & Mid(Value, 13, 2)
        Else
            Return Value
        End If

    End Function

    ''' <summary>
    ''' Pads to 11 before masking, so "1234567890" becomes "012.345.678-90". A blank value is
    ''' returned as given.
    ''' </summary>
    Public Function Format_Cpf(ByVal Value As String) As String
        If Value.Trim.Length > 0 Then
            Value = Right(StrDup(11, "0") & Value, 11)
            Return Mid(Value, 1, 3) & "." & Mid(Value, 4, 3) & "." & Mid(Value, 7, 3) & "-" & Mid(Value, 10, 2)
        Else
            Return Value
        End If
    End Function

#End Region

#Region "Format and Valid: Phone_Number"
    ''' <summary>
    ''' A blank or "00" area code is replaced with Clas_Main.Default_DDD. The digits go through
    ''' Int64, which drops leading zeros, and are padded to at least 8. Eight or nine digits take
    ''' the default area code; ten or eleven use their first two digits, so "11987654321" gives
    ''' "(11) 98765-4321". Other lengths give "(00) 0000-0000".
    ''' </summary>
    Public Function Format_Phone(ByVal Phone_Number As String, Optional ByVal DDD_Default As String = "00") As String
        Dim Phone_Format As String = String.Empty
        Dim Number_Only As String = String.Empty
        If DDD_Default.Trim.Length = 0 Or DDD_Default.Trim = "00" Then
            DDD_Default = Clas_Main.Default_DDD
        End If
        If Not String.IsNullOrEmpty(Phone_Number) Then
            Phone_Number = Numeric_Only(Phone_Number)
            ' Input without digits becomes 0 and then "00000000", giving "(area) 0000-0000". More
            ' than 19 digits overflow Int64, and Convert.ToInt64 throws.
            Number_Only = Convert.ToInt64(IIf(IsNumeric(Phone_Number), Phone_Number, 0))

            If Number_Only.Trim.Length < 8 Then
                Number_Only = Right(StrDup(8, "0") & Number_Only, 8)
            End If

            Select Case Number_Only.Length
                Case 8
                    Phone_Format = "(" & DDD_Default & ") " & Left(Number_Only, 4) & "-" & Right(Number_Only, 4)
                Case 9
                    Phone_Format = "(" & DDD_Default & ") " & Left(Number_Only, 5) & "-" & Right(Number_Only, 4)
                Case 10
                    Phone_Format = "(" & Left(Number_Only, 2) & ") " & Mid(Number_Only, 3, 4) & "-" & Right(Number_Only, 4)
                Case 11
                    Phone_Format = "(" & Left(Number_Only, 2) & ") " & Mid(Number_Only, 3, 5) & "-" & Right(Number_Only, 4)
                Case Else
                    Phone_Format = "(00) 0000-0000"
            End Select
        Else
            Phone_Format = "(00) 0000-0000"
        End If

        Return Phone_Format
    End Function
#End Region

    ''' <summary>
    ''' Pads to 8 characters and masks as 00.000-000, so "1310100" gives "01.310-100". Separators in
    ''' the input are not removed first.
    ''' </summary>
    Public Function Format_Postal_Code(ByVal Value As String) As String
        If Value.Trim.Length > 0 Then
            Value = Right(StrDup(8, "0") & Value, 8)
            Return Mid(Value, 1, 2) & "." & Mid(Value, 3, 3) & "-" & Mid(Value, 6, 3)
        Else
            Return Value
        End If
    End Function

#Region "Format: Unity Consumer"
    ''' <summary>
    ''' Drops dots, pads to 11 (keeping the rightmost 11 if longer) and groups 3.2.6, so "12345678"
    ''' gives "000.12.345678".
    ''' </summary>
    Public Function Format_Identifier_Unity_Consumer(ByVal Value As String) As String
        If Value.Trim.Length > 0 Then
            Value = Right(StrDup(11, "0") & Value.Replace(".", ""), 11)
            Return Value.Substring(0, 3) & "." & Value.Substring(3, 2) & "." & Value.Substring(5, 6)
        Else
            Return Value
        End If
    End Function

#End Region

#Region "Phase Connection"

    ''' <summary>
    ''' Puts phase letters into one canonical order per combination, keeping N last. Pairs map to
    ''' AB, BC and CA (cyclic, so AC becomes CA), and any order of all three becomes ABC. The match
    ''' is case-sensitive, and anything unlisted, canonical forms included, is returned as given.
    ''' </summary>
    Public Function Normalize_Phase_Connection(ByVal Phase As String) As String
        Dim ReturnValue As String = String.Empty
        Select Case Phase
            Case "AC"
                ReturnValue = "CA"
            Case "BA"
                ReturnValue = "AB"
            Case "CB"
                ReturnValue = "BC"
            Case "CBN"
                ReturnValue = "BCN"
            Case "ACN"
                ReturnValue = "CAN"
            Case "BAN"
                ReturnValue = "ABN"
            Case "ACB", "CBA", "CAB", "BCA", "BAC"
                ReturnValue = "ABC"
            Case "ACBN", "CBAN", "CABN", "BCAN", "BACN"
                ReturnValue = "ABCN"
            Case Else
                ReturnValue = Phase
        End Select

        Return ReturnValue
    End Function
#End Region

#Region "Normalize Table Name"
    ''' <summary>
    ''' Lower-cases the name and removes button, form and menu prefixes wherever they occur, so
    ''' "Btn_Cadastro_Cliente" gives "cliente".
    ''' </summary>
    Public Function Normalize_Table_Name_Special(ByVal Table_name As String) As String
        Return Table_name.ToLower.Replace("btn_cadastro_", "").Replace("btn_reg_prox_", "").Replace("btn_reg_ant_", "").Replace("btn_reg_pri_", "").Replace("btn_reg_ult_", "").Replace("btn_localiza_", "").Replace("frm_cadastro_", "").Replace("menucadastros_", "").Replace("menuoperacao_", "").Replace("menuveiculos_", "")
    End Function

    ''' <summary>
    ''' The order of the replacements matters. "txt_id_" is removed before "txt_id", so
    ''' "Txt_Id_Cidade" gives "cidade" rather than "_cidade". The long "tsp_barra_…" and
    ''' "frm_cadastro_" forms are removed before the bare "tsp_" and "frm_". Phase and level
    ''' suffixes go too, so "Cbx_Cidade_Primaria" gives "cidade".
    ''' </summary>
    Public Function Normalize_Table_Name(ByVal Table_name As String) As String
        Return Table_name.ToLower.Replace("txt_id_", "").Replace("txt_id", "").Replace("cbx_", "").Replace("gbx_", "").Replace("lvw_", "").Replace("igl_", "").Replace("pbx_", "").Replace("dwg_", "").Replace("btn_cadastro_", "").Replace("btn_reg_prox_", "").Replace("btn_reg_ant_", "").Replace("btn_reg_pri_", "").Replace("btn_reg_ult_", "").Replace("btn_localiza_", "").Replace("_fase_1", "").Replace("_fase_2", "").Replace("_fase_3", "").Replace("_neutro", "").Replace("_primaria", "").Replace("_secundaria", "").Replace("_terciaria", "").Replace("_primario", "").Replace("_secundario", "").Replace("_terciario", "").Replace("frm_cadastro_", "").Replace("frm_lista_", "").Replace("frm_movimento_", "").Replace("frm_rel_", "").Replace("menucadastros_", "").Replace("menuprojeto_", "").Replace("menuoperacao_", "").Replace("menuveiculos_", "").Replace("menumovimentos_", "").Replace("menurelatorios_", "").Replace("tsp_barra_opcoes_itens_tsddb_", "").Replace("ts_barra_inferior_tsddb_", "").Replace("tsp_barra_opcoes_tsb_", "").Replace("tsp_", "").Replace("_tsb_carregar", "").Replace("_tsmi_adicionar", "").Replace("_tsmi_desativar", "").Replace("_tsmi_substituir", "").Replace("_tsddb_opcao_tsmi_trocar", "").Replace("_tsddb_opcao_tsmi_instalar", "").Replace("_tsddb_opcao_tsmi_retirar", "").Replace("frm_", "")
    End Function

    ''' <summary>
    ''' Replace works on any substring, so "id_" and "in_" are cut wherever they appear, not only at
    ''' the start. "id_tipo_unidade_seccionador" loses "id_" and then maps to "tipo_unidade". The
    ''' numbered "notavel" variants all collapse to "notavel".
    ''' </summary>
    Public Function Normalize_Table_Name_In_Column_Name(ByVal Column_Name As String) As String
        Return Column_Name.ToLower.Replace("id_", "").Replace("in_", "").Replace("_primaria", "").Replace("_secundaria", "").Replace("_terciaria", "").Replace("_primario", "").Replace("_secundario", "").Replace("_terciario", "").Replace("_fase_1", "").Replace("_fase_2", "").Replace("_fase_3", "").Replace("_neutro", "").Replace("_maxima", "").Replace("tipo_unidade_seccionador", "tipo_unidade").Replace("notavel_1", "notavel").Replace("notavel_2", "notavel").Replace("notavel_c", "notavel").Replace("notavel_f", "notavel")
    End Function
#End Region

    ''' <summary>
    ''' Strips control-type prefixes to get a column name, so "Dtp_Dt_Cadastro" gives "dt_cadastro".
    ''' </summary>
    Public Function Normalize_Column_Name(ByVal Column_Name As String) As String
        Return Column_Name.ToLower.Replace("txt_", "").Replace("dtp_", "").Replace("cbx_", "").Replace("pbx_", "").Replace("chk_", "").Replace("lbl_", "").Replace("igl_", "").Replace("tssl_", "")
    End Function

    ''' <summary>
    ''' Strips phase and level suffixes only, so "Potencia_Fase_1" gives "potencia".
    ''' </summary>
    Public Function Normalize_Column_Name_Special(ByVal Column_Name As String) As String
        Return Column_Name.ToLower.Replace("_fase_1", "").Replace("_fase_2", "").Replace("_fase_3", "").Replace("_neutro", "").Replace("_primaria", "").Replace("_secundaria", "").Replace("_terciaria", "").Replace("_primario", "").Replace("_secundario", "").Replace("_terciario", "")
    End Function

    ''' <summary>
    ''' Swaps a button prefix for "id_", so "Btn_Localiza_Cidade" gives "id_cidade".
    ''' </summary>
    Public Function Normalize_Column_Name_Special_Button(ByVal Table_Name As String) As String
        Return Table_Name.ToLower.Replace("btn_cadastro_", "id_").Replace("btn_reg_prox_", "id_").Replace("btn_reg_ant_", "id_").Replace("btn_reg_pri_", "id_").Replace("btn_reg_ult_", "id_").Replace("btn_localiza_", "id_")
    End Function

#Region "Tcl"
    Public Function Normalize_Table_Name_Tcl(ByVal Table_Name As String, Optional ByVal To_Lower As Boolean = True) As String
        If To_Lower Then
            Return Table_Name.ToLower.Replace("tcl_dados_tpg_", "")
        Else
            ' Without lower-casing, the match is case-sensitive and the rest of the name keeps its
            ' original case.
            Return Table_Name.Replace("Tcl_Dados_Tpg_", "")
        End If
    End Function
#End Region

#Region "Progress Bars"
    ''' <summary>
    ''' Type_Incialize 0 resets the bar to 0 with Maximum as its top, the Double converted to
    ''' Integer. Any other value steps it by one and refreshes both labels. Nothing happens when the
    ''' bar is not on a strip (no Owner).
    ''' </summary>
    Public Sub Progress_Bars(ByRef Tspgb_Progress As ToolStripProgressBar, Optional ByRef Tssl_Percentage As ToolStripStatusLabel = Nothing, Optional ByRef Tssl_Informative As ToolStripStatusLabel = Nothing, Optional ByVal Type_Incialize As Integer = 0, Optional Maximum As Double = 0)
        With Tspgb_Progress
            If Not (.Owner Is Nothing) Then
                .ProgressBar.Update()
                If Type_Incialize = 0 Then
                    .ProgressBar.Minimum = 0
                    .ProgressBar.Value = .Minimum
                    .ProgressBar.Maximum = CType(Maximum, Integer)
                    If Not (Tssl_Percentage Is Nothing) Then
                        Tssl_Percentage.Text = "0%"
                        Tssl_Percentage.Owner.Update()
                        Tssl_Percentage.Owner.Refresh()
                    End If
                Else
                    .ProgressBar.Increment(1)
                    If Not (Tssl_Percentage Is Nothing) Then
                        ' Fix truncates, so 1 of 3 reads "33%".
                        Tssl_Percentage.Text = Format(Fix((.ProgressBar.Value * 100) / .ProgressBar.Maximum), "###0") & "%"
                        Tssl_Percentage.Owner.Update()
                        Tssl_Percentage.Owner.Refresh()
                    End If
                    If Not (Tssl_Informative Is Nothing) Then
                        ' Len of an Integer returns its storage size, 4, so both numbers are
                        ' padded to five digits: value 3 of 250 reads "Processando 00003 até
                        ' 00250".
                        Tssl_Informative.Text = " Processando " & Format(.ProgressBar.Value, StrDup(Len(.ProgressBar.Maximum) + 1, "0")) & " até " & Format(.ProgressBar.Maximum, StrDup(Len(.ProgressBar.Maximum) + 1, "0"))
                        Tssl_Informative.Owner.Refresh()
                        Tssl_Informative.Owner.Update()
                    End If
                    ' On reaching the top, the strip's parent is re-enabled and given the default
                    ' cursor.
                    If .ProgressBar.Value = .ProgressBar.Maximum Then
                        If Not (.Owner.Parent Is Nothing) Then
                            .Owner.Parent.Enabled = True
                            .Owner.Parent.Cursor = Cursors.Default
                            .Owner.Parent.Refresh()
                        End If
                    End If
                End If

                .ProgressBar.Update()
                .Owner.Refresh()
                ' DoEvents lets the form repaint during a loop on the UI thread, and it also runs
                ' any other pending messages at that point.
                Application.DoEvents()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the current record of the recordset, which must be positioned on a row. A null
    ''' data_hora_usuario means no movement was recorded; otherwise the user and the time are shown
    ''' as dd/MM/yyyy HH:mm:ss.
    ''' </summary>
    Public Sub User_Last_Movement_ToolStripStatusLabel(ByRef Tssl_Usuario_Data As ToolStripStatusLabel, ByVal Adodb_Record_Set As ADODB.Recordset)
        With Adodb_Record_Set
            If IsDBNull(.Fields("data_hora_usuario").Value) Then
                Tssl_Usuario_Data.Text = "Não houve movimentação"
            Else
                Tssl_Usuario_Data.Text = "Usuário: " & IIf(IsDBNull(.Fields("ds_usuario").Value), "", .Fields("ds_usuario").Value) & " "
                Tssl_Usuario_Data.Text &= "Data/Hora: " & Format(CDate(IIf(IsDBNull(.Fields("data_hora_usuario").Value), "1900-01-01 00:00:00", .Fields("data_hora_usuario").Value)), "dd/MM/yyyy HH:mm:ss")
            End If
        End With
    End Sub
#End Region

#Region "User Columns Table Default"
    ''' <summary>
    ''' The leading comma lets this be appended to an existing column list. The order matches the
    ''' INSERT values from Set_User_Table_Name.
    ''' </summary>
    Public Function Get_User_Column_Name() As String
        Return ", `id_usuario`, `ds_usuario`, `data_hora_usuario`"
    End Function

    ''' <summary>
    ''' INSERT gives ", id, 'name', CURRENT_TIMESTAMP() " in Get_User_Column_Name's order. Any other
    ''' Type_Query gives SET assignments, each qualified by the alias when one is passed, so alias
    ''' "t" yields ", t.`id_usuario` = …".
    ''' </summary>
    Public Function Set_User_Table_Name(Optional ByVal Type_Query As String = "", Optional ByVal Alias_Value As String = "") As String
        Dim Values As String = String.Empty
        If Type_Query = User_Table_Insert Then
            Values &= ", " & CStr(Clas_Main.Usuario.Id) & ", '" & Clas_Main.Set_String_MySql(Clas_Main.Usuario.Name, False) & "', CURRENT_TIMESTAMP() "
        Else
            Values &= ", " & IIf(Alias_Value.Trim.Length > 0, Alias_Value & ".", "") & "`id_usuario` = " & Clas_Main.Usuario.Id
            Values &= ", " & IIf(Alias_Value.Trim.Length > 0, Alias_Value & ".", "") & "`ds_usuario` = '" & Clas_Main.Set_String_MySql(Clas_Main.Usuario.Name, False) & "'"
            Values &= ", " & IIf(Alias_Value.Trim.Length > 0, Alias_Value & ".", "") & "`data_hora_usuario` = CURRENT_TIMESTAMP() "
        End If
        Return Values
    End Function
#End Region

#Region "Default Columns Table Default"
    Public Function Get_Columns_Default() As String
        Return ", `padrao`, `ativo`, `dt_cadastro`"
    End Function

    ''' <summary>
    ''' The UPDATE branch assigns the same values as the INSERT one, so an update also resets padrao
    ''' to 0, ativo to 1 and dt_cadastro to the current time.
    ''' </summary>
    Public Function Set_Values_Columns_Default(Optional ByVal Type_Query As String = "") As String
        Dim Values As String = String.Empty
        If Type_Query = User_Table_Insert Then
            Values &= ", 0, 1, CURRENT_TIMESTAMP()"
        Else
            Values &= ", `padrao` = 0"
            Values &= ", `ativo` = 1"
            Values &= ", `dt_cadastro` = CURRENT_TIMESTAMP() "
        End If
        Return Values
    End Function
#End Region

#Region "Visualize Audit"
    ''' <summary>
    ''' A schema name without "audit" is replaced. The replacement takes
    ''' Clas_MySQL.MySql_Schema_Name up to and including its first underscore and appends "audit",
    ''' so "loja_dados" gives "loja_audit". With no underscore, InStr is 0 and the result is just
    ''' "audit".
    ''' </summary>
    Public Sub Visualize_Audit(ByRef Form_Owner As Form, ByVal Table_Name As String, ByVal pId As Double, Optional Schema_Name As String = "")
        Dim Form As Frm_Visualiza_Auditoria
        If Schema_Name.Trim.Length = 0 Then Schema_Name = Clas_MySQL.MySql_Schema_Name
        If Not Schema_Name.Trim.ToLower.Contains("audit") Then
            Schema_Name = Left(Clas_MySQL.MySql_Schema_Name, InStr(Clas_MySQL.MySql_Schema_Name, "_", CompareMethod.Text)) & "audit"
        End If
        Form = New Frm_Visualiza_Auditoria(Schema_Name, Table_Name, pId)
        Form.ShowDialog(Form_Owner)
        ' ShowDialog blocks until the form closes, so disposing here follows the user closing it.
        Form.Dispose()
    End Sub
#End Region

#Region "Clear Fields"
    ''' <summary>
    ''' Resets editors, and any control of another type (panels, group boxes, tab pages) is searched
    ''' recursively. A control of a listed type is cleared but its own children are not visited.
    ''' </summary>
    Public Sub Form_Clear(ByVal Control_Owner As Control)
        For Each Item As Control In Control_Owner.Controls
            If TypeOf (Item) Is TextBox Then
                CType(Item, TextBox).Text = String.Empty
            ElseIf TypeOf (Item) Is MaskedTextBox Then
                CType(Item, MaskedTextBox).Text = String.Empty
            ElseIf TypeOf (Item) Is ComboBox Then
                ' SelectedIndex is cleared only when the combo has items.
                If CType(Item, ComboBox).Items.Count > 0 Then
                    CType(Item, ComboBox).SelectedIndex = -1
                End If
            ElseIf TypeOf (Item) Is DateTimePicker Then
                CType(Item, DateTimePicker).Value = Now
            ElseIf TypeOf (Item) Is ListView Then
                CType(Item, ListView).Items.Clear()
            ElseIf TypeOf (Item) Is CheckBox Then
                CType(Item, CheckBox).Checked = False
            Else
                Form_Clear(Item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes the sender's name minus "Txt_Id_" and searches the whole control tree for that name,
    ''' so sender "Txt_Id_Cidade" clears a TextBox named "Cidade". The sender itself is skipped when
    ''' the names coincide.
    ''' </summary>
    Public Sub Fields_Clear(ByVal Control_Owner As Control, ByVal sender As Object)
        Dim Ctrls As Control() = Nothing

        Ctrls = Control_Owner.Controls.Find(sender.Name.ToString.Replace("Txt_Id_", ""), True)
        If Ctrls.Length > 0 Then
            For Each Item As Control In Ctrls
                If TypeOf (Item) Is TextBox Then
                    If CType(Item, TextBox).Name <> sender.Name Then
                        CType(Item, TextBox).Text = ""
                    End If
                End If
            Next
        End If
    End Sub

#End Region

#Region "Stream"
    ''' <summary>
    ''' Decodes the image bytes of the field on the current record into the PictureBox. A null field
    ''' clears the picture instead.
    ''' </summary>
    Public Sub Get_PictureBox_Stream(ByVal Adodb_RecordSet_Owner As ADODB.Recordset, ByRef PictureBox_Owner As PictureBox, ByVal Field_Image As String)
        With Adodb_RecordSet_Owner
            If Not IsDBNull(.Fields(Field_Image).Value) Then
                Dim ImageAsBytes() As Byte = CType(.Fields(Field_Image).Value, Byte())
                Dim StreamOwner As New MemoryStream(ImageAsBytes)
                PictureBox_Owner.Image = Image.FromStream(StreamOwner)
                ImageAsBytes = Nothing
                StreamOwner.Dispose()
            Else
                PictureBox_Owner.Image = Nothing

            End If
        End With
    End Sub

    ''' <summary>
    ''' Works only on an open recordset that reports at least one row. ADO reports -1 for cursors
    ''' that cannot count, and that also skips the read and returns Nothing. The picture is shrunk
    ''' to a fixed 600×202 whatever its shape.
    ''' </summary>
    Public Function Get_ImageList_Stream(ByVal Adodb_RecordSet_Owner As ADODB.Recordset, ByVal Field_Image As String) As System.Drawing.Image
        Dim ImageOwner As System.Drawing.Image = Nothing
        Dim ImageAsBytes() As Byte
        Dim StreamOwner As MemoryStream
        Try
            With Adodb_RecordSet_Owner
                ' Any failure, including a null field, returns Nothing.
                If .State = ADODB.ObjectStateEnum.adStateOpen Then 'front end aberto
                    If .RecordCount > 0 Then
                        ImageAsBytes = CType(.Fields(Field_Image).Value, Byte())
                        StreamOwner = New MemoryStream(ImageAsBytes)
                        ' The full-size image is disposed by Using; the thumbnail is a separate
                        ' image and outlives it.
                        Using Full_Image As Image = Image.FromStream(StreamOwner)
                            ImageOwner = Full_Image.GetThumbnailImage(600, 202, Nothing, Nothing)
                        End Using
                        ImageAsBytes = Nothing
                        StreamOwner.Dispose()
                    End If
                End If
            End With
            Return ImageOwner
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "Image List"
    ''' <summary>
    ''' Carrega a lista de imagens de acordo com o prefixo
    ''' </summary>
    ''' <param name="Image_List_Owner">Informação de Qual Image_List carregar</param>
    ''' <param name="ResourceManager_Owner">Informação de qual Resouces.resx carregar</param>
    ''' <param name="Prefix_Type">Informação para confirmar o prefíxo da imagem</param>
    Public Sub Load_Image_List(ByRef Image_List_Owner As ImageList, ByRef ResourceManager_Owner As System.Resources.ResourceManager, Optional ByVal Prefix_Type As String = "sinal_")
        ' Uses the invariant-culture resource set without falling back to parent cultures. The
        ' list is emptied first, and each Bitmap whose key starts with Prefix_Type (for example
        ' "sinal_pare") is added under its resource key.
        Dim ResourceSet As System.Resources.ResourceSet = ResourceManager_Owner.GetResourceSet(System.Globalization.CultureInfo.InvariantCulture, True, False)
        Image_List_Owner.Images.Clear()
        Dim i As System.Collections.IDictionaryEnumerator
        i = ResourceSet.GetEnumerator()

        While i.MoveNext()
            Dim Resource As System.Collections.DictionaryEntry = i.Current
            If (Resource.Value.GetType() Is GetType(System.Drawing.Bitmap)) Then
                If Microsoft.VisualBasic.Left(Resource.Key.ToString, Len(Prefix_Type)) = Prefix_Type Then
                    Image_List_Owner.Images.Add(Resource.Key, ResourceManager_Owner.GetObject(Resource.Key))
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Carrega a lista de imagens de acordo com o prefixo
    ''' será mais usado para Sinais de Transito, por exemplo.
    ''' Formata o ComboBox com as imagens e nomes contidos no Image List
    ''' adiciona os nomes dos sinais no ComboBox
    ''' </summary>
    ''' <param name="ComboBox_Owner">Informação de Qual ComboBox carregar</param>
    ''' <param name="Image_List_Owner">Informação de Qual Image_List carregar</param>
    ''' <param name="ResourceManager_Owner">Informação de qual Resouces.resx carregar</param>
    ''' <param name="Prefix_Type">Informação para confirmar o prefíxo da imagem</param>
    Public Sub Load_Image_In_ComboBox(ByRef ComboBox_Owner As ComboBox, ByRef Image_List_Owner As ImageList, ByRef ResourceManager_Owner As System.Resources.ResourceManager, Optional ByVal Prefix_Type As String = "sinal_")
        'I. Primeira parte; Carrega o Image_List
        Dim ResourceSet As System.Resources.ResourceSet = ResourceManager_Owner.GetResourceSet(System.Globalization.CultureInfo.InvariantCulture, True, False)
        ' Loads the image list exactly as Load_Image_List does. Then each image key becomes a
        ' combo item in the same order, so item i and image i correspond, which ComboBox_DrawItem
        ' relies on.
        Image_List_Owner.Images.Clear()
        Dim i As System.Collections.IDictionaryEnumerator
        i = ResourceSet.GetEnumerator()

        While i.MoveNext()
            Dim Resource As System.Collections.DictionaryEntry = i.Current
            If (Resource.Value.GetType() Is GetType(System.Drawing.Bitmap)) Then
                If Microsoft.VisualBasic.Left(Resource.Key.ToString, Len(Prefix_Type)) = Prefix_Type Then
                    Image_List_Owner.Images.Add(Resource.Key, ResourceManager_Owner.GetObject(Resource.Key))
                End If
            End If
        End While
        'Parte Opicional, posso alimentar o ComboBox com as imagens do Image_List
        'II. Segunda parte; Formata o ComboBox com as imagens e nomes contidos no Image List
        ComboBox_Owner.Items.Clear()
        With Image_List_Owner.Images
            For I_Item_Image As Integer = 0 To .Count - 1 Step 1
                ComboBox_Owner.Items.Add(.Keys(I_Item_Image))
            Next
        End With
        'III. Terceira parte; Caso ja faça alguma interação, pode ser mantido a parte iii, caso contrario; basta comentar
        If ComboBox_Owner.Items.Count > 0 Then
            ' The first item is selected only when at least one image matched the prefix.
            ComboBox_Owner.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Desenha as imagens dos itens do Combobox
    ''' Lembrem-se de no Combobox, no modo; setar 'DropDown' e OnwerDrawFixed
    ''' </summary>
    Public Sub ComboBox_DrawItem(ByRef sender As Object, ByRef e As DrawItemEventArgs, ByRef Image_List_Owner As ImageList)
        ' Draws the image at the item's own index, so the combo items must be in image-list order.
        ' Index -1 (no item) draws nothing, and only the 16×16 image is painted, not the item
        ' text.
        If Not e.Index = -1 Then
            e.DrawBackground()
            e.Graphics.DrawImage(Image_List_Owner.Images(e.Index), e.Bounds.Left, e.Bounds.Top + 1, 16, 16)
            e.DrawFocusRectangle()
        End If
    End Sub
#End Region

#Region "Categorias de CNH"
    Public Sub Load_Category_Cnh(ByRef ComboBox_Owner As ComboBox)
        With ComboBox_Owner
            ' Items are appended without clearing, so each call adds another ten. Index 1 is "AB"
            ' on the first load.
            .Items.AddRange(New String() {"A", "AB", "AC", "AD", "AE", "B", "BE", "C", "D", "E"})
            .SelectedIndex = 1
        End With
    End Sub

#End Region

#Region "Pegue o Dono desejado"

    ''' <summary>
    ''' Climbs the parent chain to the top and overwrites Last on every match, so the outermost
    ''' ancestor named Name_Form wins. When no ancestor matches, Form_Owner itself comes back.
    ''' </summary>
    Public Function Get_Owner_Manager(ByRef Form_Owner As Control, ByVal Name_Form As String) As Control
        Dim First, Last As Control
        First = Form_Owner
        Last = Form_Owner
        While (First.Parent IsNot Nothing)
            If First.Parent.Name = Name_Form Then
                Last = First.Parent
            End If
            First = First.Parent
        End While
        Return Last
    End Function
#End Region

End Module
