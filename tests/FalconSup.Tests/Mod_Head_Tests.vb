''' <summary>
''' Checks the CPF and CNPJ check-digit validation and the formatters for documents, postal codes
''' and phone numbers in Mod_Head, without opening any connection.
''' </summary>
Public Class Mod_Head_Tests

    <Fact>
    Public Sub Cpf_And_Cnpj_Are_Validated_And_Formatted()
        ' Bare digits get the usual masks: 3.3.3-2 groups for a CPF and 2.3.3/4-2 groups for a
        ' CNPJ.
        Assert.Equal("111.444.777-35", Mod_Head.Get_Format_Valid_Cpf_Cnpj("11144477735", True))
        Assert.Equal("11.222.333/0001-81", Mod_Head.Get_Format_Valid_Cpf_Cnpj("11222333000181", True))
    End Sub

    <Fact>
    Public Sub Check_Digits_Reject_Altered_Documents()
        ' Under the CPF rule, the digits 111444777 weighted from 10 down to 2 sum to 162, which
        ' leaves 8 mod 11, so the first digit is 11−8=3. Adding that 3 with weights 11 down to 2
        ' gives 204, which leaves 6, so the second digit is 5, hence -35.
        Assert.True(Mod_Head.IsValid_Cpf("111.444.777-35"))
        Assert.False(Mod_Head.IsValid_Cpf("111.444.777-36"))
        ' Changing either check digit makes the number invalid.
        Assert.False(Mod_Head.IsValid_Cpf("111.444.777-45"))
        ' A CPF whose first sum leaves remainder 0 or 1 has check digit 0.
        Assert.True(Mod_Head.IsValid_Cpf("529.982.247-25"))
        Assert.True(Mod_Head.IsValid_Cnpj("11.222.333/0001-81"))
        Assert.False(Mod_Head.IsValid_Cnpj("11.222.333/0001-82"))
        ' A number of CPF length is not a valid CNPJ.
        Assert.False(Mod_Head.IsValid_Cnpj("11144477735"))
    End Sub

    <Fact>
    Public Sub Invalid_Document_Keeps_Digits_And_Releases_Focus_Lock()
        Dim Lock_LostFocus As Boolean = True
        Dim Result As String = Nothing
        Dim Messages = Close_Dialogs(Sub() Result = Mod_Head.Get_Format_Valid_Cpf_Cnpj("111.444.777-36", True, Lock_LostFocus))
        ' After one message, the rejected number comes back as its eleven bare digits, and the
        ' flag passed by reference is cleared.
        Assert.Equal("11144477736", Result)
        Assert.False(Lock_LostFocus)
        Assert.Single(Messages)
    End Sub

    <Fact>
    Public Sub Short_Numbers_Are_Padded_When_Formatted()
        ' Short input is padded with leading zeros to full length, so "123" is formatted as
        ' 00000000123.
        Assert.Equal("000.000.001-23", Mod_Head.Format_Cpf("123"))
        Assert.Equal("00.123.456/0001-95", Mod_Head.Format_Cnpj("123456000195"))
        Assert.Equal("01.310-100", Mod_Head.Format_Postal_Code("1310100"))
        Assert.Equal("", Mod_Head.Format_Postal_Code(""))
    End Sub

    <Fact>
    Public Sub Phone_Takes_Area_Code_From_Number_Or_Default()
        ' The leading 0 before the area code is dropped.
        Assert.Equal("(11) 98765-4321", Mod_Head.Format_Phone("011 98765-4321"))
        Assert.Equal("(48) 3222-1234", Mod_Head.Format_Phone("(48) 3222-1234"))
        Assert.Equal("(47) 3222-1234", Mod_Head.Format_Phone("32221234", "47"))
        ' Two digits are padded to eight; twelve digits and empty input both give the all-zero
        ' mask.
        Assert.Equal("(47) 0000-0012", Mod_Head.Format_Phone("12", "47"))
        Assert.Equal("(00) 0000-0000", Mod_Head.Format_Phone("123456789012"))
        Assert.Equal("(00) 0000-0000", Mod_Head.Format_Phone(""))
    End Sub

End Class
