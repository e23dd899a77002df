''' <summary>
''' Groups three value-type records inside one class: one holds account fields such as Id, Login,
''' Password and Menu_Profile, one holds a company's registration, address, contact and logo fields,
''' and one holds a set of named text settings. Clas_User has no members of its own, so the records
''' are reached as Clas_User.Type_User and so on, and they share no state. None of the structures
''' has logic: every property reads or writes exactly one private backing field. No call order is
''' required, and each value read back is the last one assigned or the type's default.
''' </summary>
Public Class Clas_User

#Region "ESTRUTURAS E MÉTODOS"

    ''' <summary>
    ''' Value type: assigning it or passing it ByVal copies every field, so changes to a copy never
    ''' reach the original. A new instance has Id and Menu_Profile at 0 and every string Nothing,
    ''' not empty.
    ''' </summary>
    Public Structure Type_User
        ''' <summary>
        ''' Each member lives directly in the variable, so a Type_User is never null. Assigning
        ''' Nothing to one resets it to the default instance, and the code cannot tell an Id that
        ''' was never set from one deliberately set to 0.
        ''' </summary>
        Private _id As Int32
        ''' <summary>
        ''' The setters here and below store any value as given, including Nothing, with no check.
        ''' </summary>
        Public Property Id As Int32
            Get
                Return _id
            End Get
            Set(ByVal value As Int32)
                ' Because this is a value type, setting Id on a local variable filled from a
                ' List(Of Type_User) element changes only that copy. The list keeps the old Id
                ' until the whole structure is stored back into the list.
                _id = value
            End Set
        End Property
        ''' <summary>
        ''' The VB = operator treats a Nothing string as equal to "". So u.Login = "" is True both
        ''' for an unset login and for an empty one, while String.Equals(u.Login, "") is False for
        ''' the unset one.
        ''' </summary>
        Private _login As String
        ''' <summary>
        ''' The getter hands back the field as is. On a new instance, u.Login.Length throws
        ''' NullReferenceException, while Len(u.Login) returns 0 and String.IsNullOrEmpty(u.Login)
        ''' returns True.
        ''' </summary>
        Public Property Login As String
            Get
                Return _login
            End Get
            Set(ByVal value As String)
                _login = value
            End Set
        End Property
        ''' <summary>
        ''' Kept as ordinary text. The getter returns exactly what was assigned, with no
        ''' transformation, and the same string travels with each copy of the structure.
        ''' </summary>
        Private _password As String
        Public Property Password As String
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property
        ''' <summary>
        ''' No length or format rule is applied. Leading and trailing spaces are kept, so "Name "
        ''' and "Name" are different values under =.
        ''' </summary>
        Private _name As String
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        ''' <summary>
        ''' Held as free text rather than a fixed set of values, so any string is accepted.
        ''' Comparisons with = follow the project's Option Compare setting: under Binary, "A" and
        ''' "a" differ.
        ''' </summary>
        Private _acess_type As String
        Public Property Acess_Type As String
            Get
                Return _acess_type
            End Get
            Set(ByVal value As String)
                _acess_type = value
            End Set
        End Property
        ''' <summary>
        ''' An Int32 like Id, so it reads 0 in a new instance. It accepts negative numbers as
        ''' readily as positive ones, and nothing here limits its range.
        ''' </summary>
        Private _menu_profile As Int32
        Public Property Menu_Profile As Int32
            Get
                Return _menu_profile
            End Get
            Set(ByVal value As Int32)
                _menu_profile = value
            End Set
        End Property
        ''' <summary>
        ''' Independent of Id: setting one never changes the other, so a caller that needs both must
        ''' assign both.
        ''' </summary>
        Private _identify As String
        Public Property Identify As String
            Get
                Return _identify
            End Get
            Set(ByVal value As String)
                _identify = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Value type, but the two Image members are references. A copied structure shares the same
    ''' Image objects with the original, so disposing a logo through one copy affects every copy.
    ''' </summary>
    Public Structure Type_Company
        ''' <summary>
        ''' Id_Empresa is Int32 and reads 0 until assigned, so an unfilled company record and one
        ''' with code 0 look the same.
        ''' </summary>
        Private _id_empresa As Int32
        Private _sigla As String
        Private _razao_social As String
        Private _nome_abreviado As String
        ''' <summary>
        ''' Cnpj, inscriptions, Cep, Fone and Fax are strings, so leading zeros and formatting
        ''' survive. For example "01234-567" keeps its first zero, which a numeric type would drop.
        ''' </summary>
        Private _cnpj As String
        ''' <summary>
        ''' Both inscriptions are fields separate from Cnpj, with no link between the three. Any of
        ''' them can be set, left Nothing or disagree with the others.
        ''' </summary>
        Private _inscricao_estadual As String
        Private _inscricao_municipal As String
        Private _endereco As String
        ''' <summary>
        ''' Numero is text, so values that are not pure digits are stored as written. An empty or
        ''' Nothing Numero does not fail here.
        ''' </summary>
        Private _numero As String
        Private _complemento As String
        ''' <summary>
        ''' Cod_Cidade and Cod_Uf are Int64 while Id_Empresa is Int32. Moving a code above
        ''' 2,147,483,647 into an Int32 overflows.
        ''' </summary>
        Private _cod_cidade As Int64
        ''' <summary>
        ''' Cidade and Cod_Cidade are stored independently. Changing one leaves the other as it was,
        ''' so the name and the code can disagree unless the caller sets both together.
        ''' </summary>
        Private _cidade As String
        Private _bairro As String
        ''' <summary>
        ''' Cod_Uf and Uf pair up the same way as the city fields: they are set separately and
        ''' nothing keeps them in step. Cod_Uf reads 0 in a new instance.
        ''' </summary>
        Private _cod_uf As Int64
        Private _uf As String
        Private _cep As String
        Private _fone As String
        Private _fax As String
        ''' <summary>
        ''' Any string is accepted; it is not parsed or checked as a web address here.
        ''' </summary>
        Private _endereco_web As String
        ''' <summary>
        ''' Starts as Nothing, so code that draws or measures the logo of a new instance without
        ''' checking first gets a NullReferenceException.
        ''' </summary>
        Private _logotipo As Image
        ''' <summary>
        ''' Independent of Logotipo: either may be set while the other stays Nothing.
        ''' </summary>
        Private _logotipo_vertical As Image
        '---------------------------------------------
        Public Property Id_Empresa As Int32
            Get
                Return _id_empresa
            End Get
            Set(ByVal value As Int32)
                _id_empresa = value
            End Set
        End Property
        ''' <summary>
        ''' Sigla, Razao_Social and Nome_Abreviado are three separate texts. None is derived from
        ''' another, so assigning the full form never fills in a shorter one.
        ''' </summary>
        Public Property Sigla As String
            Get
                Return _sigla
            End Get
            Set(ByVal value As String)
                _sigla = value
            End Set
        End Property
        Public Property Razao_Social As String
            Get
                Return _razao_social
            End Get
            Set(ByVal value As String)
                _razao_social = value
            End Set
        End Property
        Public Property Nome_Abreviado As String
            Get
                Return _nome_abreviado
            End Get
            Set(ByVal value As String)
                _nome_abreviado = value
            End Set
        End Property
        ''' <summary>
        ''' Stored exactly as given, so a punctuated and an unpunctuated form of the same number are
        ''' different strings, and = compares them as unequal.
        ''' </summary>
        Public Property Cnpj As String
            Get
                Return _cnpj
            End Get
            Set(ByVal value As String)
                _cnpj = value
            End Set
        End Property
        Public Property Inscricao_Estadual As String
            Get
                Return _inscricao_estadual
            End Get
            Set(ByVal value As String)
                _inscricao_estadual = value
            End Set
        End Property
        Public Property Inscricao_Municipal As String
            Get
                Return _inscricao_municipal
            End Get
            Set(ByVal value As String)
                _inscricao_municipal = value
            End Set
        End Property
        Public Property Endereco As String
            Get
                Return _endereco
            End Get
            Set(ByVal value As String)
                _endereco = value
            End Set
        End Property
        Public Property Numero As String
            Get
                Return _numero
            End Get
            Set(ByVal value As String)
                _numero = value
            End Set
        End Property
        Public Property Complemento As String
            Get
                Return _complemento
            End Get
            Set(ByVal value As String)
                _complemento = value
            End Set
        End Property
        Public Property Cod_Cidade As Int64
            Get
                Return _cod_cidade
            End Get
            Set(ByVal value As Int64)
                ' Accepts any Int64, including 0 and negative values, with no lookup against
                ' Cidade.
                _cod_cidade = value
            End Set
        End Property
        Public Property Cidade As String
            Get
                Return _cidade
            End Get
            Set(ByVal value As String)
                _cidade = value
            End Set
        End Property
        Public Property Bairro As String
            Get
                Return _bairro
            End Get
            Set(ByVal value As String)
                _bairro = value
            End Set
        End Property
        Public Property Cod_Uf As Int64
            Get
                Return _cod_uf
            End Get
            Set(ByVal value As Int64)
                _cod_uf = value
            End Set
        End Property
        Public Property Uf As String
            Get
                Return _uf
            End Get
            Set(ByVal value As String)
                _uf = value
            End Set
        End Property
        Public Property Cep As String
            Get
                Return _cep
            End Get
            Set(ByVal value As String)
                _cep = value
            End Set
        End Property
        ''' <summary>
        ''' Fone and Fax take any text, including separators. An absent number stays Nothing, with
        ''' no placeholder.
        ''' </summary>
        Public Property Fone As String
            Get
                Return _fone
            End Get
            Set(ByVal value As String)
                _fone = value
            End Set
        End Property
        Public Property Fax As String
            Get
                Return _fax
            End Get
            Set(ByVal value As String)
                _fax = value
            End Set
        End Property
        Public Property Endereco_Web As String
            Get
                Return _endereco_web
            End Get
            Set(ByVal value As String)
                _endereco_web = value
            End Set
        End Property
        Public Property Logotipo As Image
            Get
                ' Returns the stored object itself, so edits made through Graphics.FromImage on
                ' the result change the logo held here.
                Return _logotipo
            End Get
            Set(ByVal value As Image)
                ' Assigning a new Image only replaces the reference. The previous Image is not
                ' disposed here, so releasing it is left to the code that created it.
                _logotipo = value
            End Set
        End Property
        Public Property Logotipo_Vertical As Image
            Get
                Return _logotipo_vertical
            End Get
            Set(ByVal value As Image)
                _logotipo_vertical = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Every member is a String with no check, and an unset one is Nothing. Joined with &amp;, a
    ''' Nothing member adds nothing to the text instead of failing, so a missing setting shows up
    ''' only in the resulting text.
    ''' </summary>
    Public Structure Type_Integration
        ''' <summary>
        ''' The 31 BD_ members here and the 7 TB_ members below make 38 independent strings. Filling
        ''' one never fills or checks any of the others.
        ''' </summary>
        Private _BD_Almox As String
        Private _BD_Compras As String
        Private _BD_Orcamento As String
        Private _BD_ArquivamentoEletronico As String
        Private _BD_Contab As String
        Private _BD_Fiscal As String
        Private _BD_FatWin As String
        Private _BD_Imob As String
        Private _BD_LinkCenter As String
        Private _BD_Socios As String
        Private _BD_FatD As String
        Private _BD_Medicao As String
        Private _BD_Veiculos As String
        Private _BD_Vida As String
        Private _BD_Fornecedor As String
        Private _BD_PlanoContas As String
        Private _BD_Dda_Nss As String
        Private _BD_Mcpse_Nss As String
        Private _BD_Cep_Nss As String
        Private _BD_Cbo_Nss As String
        Private _BD_Cnae_Nss As String
        Private _BD_Audit_Nss As String
        Private _BD_Bdgd As String
        Private _BD_Faturamento As String
        Private _BD_FatTransmissao As String
        Private _BD_FatGeracao As String
        Private _BD_Falcon As String
        Private _BD_Folha As String
        Private _BD_Financeiro As String
        Private _BD_Nf_Nss As String
        ''' <summary>
        ''' Last of the BD_ fields. A new member needs both a backing field and a matching property,
        ''' because each property reads and writes only its own field.
        ''' </summary>
        Private _BD_Dominio As String

        ''' <summary>
        ''' The TB_ members are kept apart from the BD_ members above and follow the same rules:
        ''' plain strings, stored as given.
        ''' </summary>
        Private _TB_Material_Almox As String
        Private _TB_Veiculo As String
        Private _TB_Imob As String
        Private _TB_Imob_Col_TUC As String
        Private _TB_Imob_Col_Id As String
        Private _TB_Imob_Col_Descricao As String
        Private _TB_Imob_Criterio_Bem_Ativo As String
        '---------------------------------------------
        Public Property BD_Almox As String
            Get
                Return _BD_Almox
            End Get
            Set(ByVal value As String)
                ' Text is stored untouched: a value ending in a space keeps that space, and the
                ' space appears in any text later joined from it.
                _BD_Almox = value
            End Set
        End Property
        Public Property BD_Compras As String
            Get
                Return _BD_Compras
            End Get
            Set(ByVal value As String)
                _BD_Compras = value
            End Set
        End Property
        Public Property BD_Orcamento As String
            Get
                Return _BD_Orcamento
            End Get
            Set(ByVal value As String)
                _BD_Orcamento = value
            End Set
        End Property
        Public Property BD_ArquivamentoEletronico As String
            Get
                Return _BD_ArquivamentoEletronico
            End Get
            Set(ByVal value As String)
                _BD_ArquivamentoEletronico = value
            End Set
        End Property
        Public Property BD_Contab As String
            Get
                Return _BD_Contab
            End Get
            Set(ByVal value As String)
                _BD_Contab = value
            End Set
        End Property
        Public Property BD_Fiscal As String
            Get
                Return _BD_Fiscal
            End Get
            Set(ByVal value As String)
                _BD_Fiscal = value
            End Set
        End Property
        Public Property BD_FatWin As String
            Get
                Return _BD_FatWin
            End Get
            Set(ByVal value As String)
                _BD_FatWin = value
            End Set
        End Property
        Public Property BD_Imob As String
            Get
                Return _BD_Imob
            End Get
            Set(ByVal value As String)
                _BD_Imob = value
            End Set
        End Property
        Public Property BD_LinkCenter As String
            Get
                Return _BD_LinkCenter
            End Get
            Set(ByVal value As String)
                _BD_LinkCenter = value
            End Set
        End Property
        Public Property BD_Socios As String
            Get
                Return _BD_Socios
            End Get
            Set(ByVal value As String)
                _BD_Socios = value
            End Set
        End Property
        Public Property BD_FatD As String
            Get
                Return _BD_FatD
            End Get
            Set(ByVal value As String)
                _BD_FatD = value
            End Set
        End Property
        Public Property BD_Medicao As String
            Get
                Return _BD_Medicao
            End Get
            Set(ByVal value As String)
                _BD_Medicao = value
            End Set
        End Property
        Public Property BD_Veiculos As String
            Get
                Return _BD_Veiculos
            End Get
            Set(ByVal value As String)
                _BD_Veiculos = value
            End Set
        End Property
        Public Property BD_Vida As String
            Get
                Return _BD_Vida
            End Get
            Set(ByVal value As String)
                _BD_Vida = value
            End Set
        End Property
        Public Property BD_Fornecedor As String
            Get
                Return _BD_Fornecedor
            End Get
            Set(ByVal value As String)
                _BD_Fornecedor = value
            End Set
        End Property
        Public Property BD_PlanoContas As String
            Get
                Return _BD_PlanoContas
            End Get
            Set(ByVal value As String)
                _BD_PlanoContas = value
            End Set
        End Property
        ''' <summary>
        ''' The members ending in _Nss are ordinary strings like the rest; the suffix changes
        ''' nothing in how they are stored or read.
        ''' </summary>
        Public Property BD_Dda_Nss As String
            Get
                Return _BD_Dda_Nss
            End Get
            Set(ByVal value As String)
                _BD_Dda_Nss = value
            End Set
        End Property
        Public Property BD_Mcpse_Nss As String
            Get
                Return _BD_Mcpse_Nss
            End Get
            Set(ByVal value As String)
                _BD_Mcpse_Nss = value
            End Set
        End Property
        Public Property BD_Cep_Nss As String
            Get
                Return _BD_Cep_Nss
            End Get
            Set(ByVal value As String)
                _BD_Cep_Nss = value
            End Set
        End Property
        Public Property BD_Cbo_Nss As String
            Get
                Return _BD_Cbo_Nss
            End Get
            Set(ByVal value As String)
                _BD_Cbo_Nss = value
            End Set
        End Property
        Public Property BD_Cnae_Nss As String
            Get
                Return _BD_Cnae_Nss
            End Get
            Set(ByVal value As String)
                _BD_Cnae_Nss = value
            End Set
        End Property
        Public Property BD_Audit_Nss As String
            Get
                Return _BD_Audit_Nss
            End Get
            Set(ByVal value As String)
                _BD_Audit_Nss = value
            End Set
        End Property
        Public Property BD_Bdgd As String
            Get
                Return _BD_Bdgd
            End Get
            Set(ByVal value As String)
                _BD_Bdgd = value
            End Set
        End Property
        Public Property BD_Faturamento As String
            Get
                Return _BD_Faturamento
            End Get
            Set(ByVal value As String)
                _BD_Faturamento = value
            End Set
        End Property
        Public Property BD_FatTransmissao As String
            Get
                Return _BD_FatTransmissao
            End Get
            Set(ByVal value As String)
                _BD_FatTransmissao = value
            End Set
        End Property
        Public Property BD_FatGeracao As String
            Get
                Return _BD_FatGeracao
            End Get
            Set(ByVal value As String)
                _BD_FatGeracao = value
            End Set
        End Property
        Public Property BD_Falcon As String
            Get
                Return _BD_Falcon
            End Get
            Set(ByVal value As String)
                _BD_Falcon = value
            End Set
        End Property
        Public Property BD_Folha As String
            Get
                Return _BD_Folha
            End Get
            Set(ByVal value As String)
                _BD_Folha = value
            End Set
        End Property
        Public Property BD_Financeiro As String
            Get
                Return _BD_Financeiro
            End Get
            Set(ByVal value As String)
                _BD_Financeiro = value
            End Set
        End Property
        Public Property BD_Nf_Nss As String
            Get
                Return _BD_Nf_Nss
            End Get
            Set(ByVal value As String)
                _BD_Nf_Nss = value
            End Set
        End Property
        Public Property BD_Dominio As String
            Get
                Return _BD_Dominio
            End Get
            Set(ByVal value As String)
                _BD_Dominio = value
            End Set
        End Property
        ''' <summary>
        ''' Stored separately from BD_Almox. Setting one leaves the other unchanged, so text joined
        ''' from both needs each one filled.
        ''' </summary>
        Public Property TB_Material_Almox As String
            Get
                Return _TB_Material_Almox
            End Get
            Set(ByVal value As String)
                _TB_Material_Almox = value
            End Set
        End Property
        Public Property TB_Veiculo As String
            Get
                Return _TB_Veiculo
            End Get
            Set(ByVal value As String)
                _TB_Veiculo = value
            End Set
        End Property
        Public Property TB_Imob As String
            Get
                Return _TB_Imob
            End Get
            Set(ByVal value As String)
                _TB_Imob = value
            End Set
        End Property
        ''' <summary>
        ''' TB_Imob_Col_TUC, TB_Imob_Col_Id and TB_Imob_Col_Descricao are three separate strings
        ''' next to TB_Imob. None is derived from TB_Imob, so each must be assigned on its own.
        ''' </summary>
        Public Property TB_Imob_Col_TUC As String
            Get
                Return _TB_Imob_Col_TUC
            End Get
            Set(ByVal value As String)
                _TB_Imob_Col_TUC = value
            End Set
        End Property
        Public Property TB_Imob_Col_Id As String
            Get
                Return _TB_Imob_Col_Id
            End Get
            Set(ByVal value As String)
                _TB_Imob_Col_Id = value
            End Set
        End Property
        Public Property TB_Imob_Col_Descricao As String
            Get
                Return _TB_Imob_Col_Descricao
            End Get
            Set(ByVal value As String)
                _TB_Imob_Col_Descricao = value
            End Set
        End Property
        ''' <summary>
        ''' Empty text is not rejected. "" and an unset Nothing both add no text when joined with
        ''' &amp;, but only Nothing makes a call such as .Trim() throw NullReferenceException.
        ''' </summary>
        Public Property TB_Imob_Criterio_Bem_Ativo As String
            Get
                Return _TB_Imob_Criterio_Bem_Ativo
            End Get
            Set(ByVal value As String)
                _TB_Imob_Criterio_Bem_Ativo = value
            End Set
        End Property
    End Structure

#End Region

End Class
