''' <summary>
''' Shows a grid of colour swatches built from a comma-separated list of colour names and lets the
''' user pick one as a modal dialog. The constructor creates one button-style RadioButton per name,
''' with its index in the Tag, and wires each to a shared handler that copies the picked name into
''' Txt_Name_Color. Callers set Color before showing the form so that Load can pre-check the
''' matching swatch, then read Color afterwards, which converts whatever name is in the text box
''' back to a colour. OK and Cancel only set DialogResult.
''' </summary>
Public Class Frm_Dialog_Color

#Region " Variables "
    Private istr_Ord_Name As String = "Transparent," & _
    "Black,White,DimGray,Gray,DarkGray,Silver,LightGray,Gainsboro,WhiteSmoke," & _
    "Maroon,DarkRed,Red,Brown,Firebrick,IndianRed,Snow,LightCoral,RosyBrown,MistyRose,Salmon,Tomato,DarkSalmon,Coral,OrangeRed,LightSalmon,Sienna,SeaShell,Chocolate,SaddleBrown,SandyBrown,PeachPuff,Peru,Linen,Bisque,DarkOrange,BurlyWood,Tan,AntiqueWhite,NavajoWhite,BlanchedAlmond,PapayaWhip,Moccasin,Orange,Wheat,OldLace,FloralWhite,DarkGoldenrod,Goldenrod,Cornsilk,Gold,Khaki,LemonChiffon,PaleGoldenrod,DarkKhaki,Beige,LightGoldenrodYellow,Olive,Yellow,LightYellow,Ivory," & _
    "OliveDrab,YellowGreen,DarkOliveGreen,GreenYellow,Chartreuse,LawnGreen,DarkSeaGreen,LightGreen,ForestGreen,LimeGreen,PaleGreen,DarkGreen,Green,Lime,Honeydew,SeaGreen,MediumSeaGreen,SpringGreen,MintCream,MediumSpringGreen,MediumAquamarine,Aquamarine,Turquoise,LightSeaGreen,MediumTurquoise,DarkSlateGray,PaleTurquoise,Teal,DarkCyan,Cyan,Aqua,LightCyan,Azure," & _
    "DarkTurquoise,CadetBlue,PowderBlue,LightBlue,DeepSkyBlue,SkyBlue,LightSkyBlue,SteelBlue,AliceBlue,DodgerBlue,SlateGray,LightSlateGray,LightSteelBlue,CornflowerBlue,RoyalBlue,MidnightBlue,Lavender,Navy,DarkBlue,MediumBlue,Blue,GhostWhite,SlateBlue,DarkSlateBlue,MediumSlateBlue,MediumPurple,BlueViolet,Indigo,DarkOrchid,DarkViolet,MediumOrchid,Thistle,Plum,Violet,Purple,DarkMagenta,Fuchsia,Magenta,Orchid,MediumVioletRed,DeepPink,HotPink,LavenderBlush,PaleVioletRed,Crimson,Pink,LightPink,"
    Private istr_Color_Name() As String = Split(istr_Ord_Name, ",")
    Private _Color As Color = Nothing
#End Region

#Region " Propriedade Color "
    Public Property Color() As Color
        Get
            ' The result comes from the text box, not from _Color, so whatever name was last
            ' clicked or typed is what the caller receives.
            Return Drawing.Color.FromName(Txt_Name_Color.Text)
        End Get
        Set(ByVal value As Color)
            ' Only stored here; it is read once in Load to pre-select a swatch.
            _Color = value
        End Set
    End Property
#End Region

#Region " Construtor "
    Private rbt(istr_Color_Name.GetUpperBound(0)) As RadioButton
    Public Sub New()
        '--------------------------------------------------------------
        '| "Continua" construindo o que já foi designer construído.   |
        '--------------------------------------------------------------
        InitializeComponent()
        '--------------------------
        'Chama o método de criação
        '--------------------------
        Call InitializeColors()
    End Sub
#End Region

#Region " Botão OK "
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns this value.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region " Método para inicialização dos radiobuttons "
    Private Sub InitializeColors()

        ' Layout is suspended while many controls are added and resumed once after the loop.
        Me.SuspendLayout()
        Dim li_Coord_X As Integer = 3
        Dim li_Coord_Y As Integer = 3
        Dim col As Integer = 1
        Dim i As Integer

        For i = 0 To 140

            ' Ten swatches per row on a 28-pixel pitch, so index 10 starts the second row at (3,
            ' 31) and index 23 lands at (87, 59).
            If col > 10 Then
                li_Coord_X = 3
                li_Coord_Y = li_Coord_Y + 28
                col = 1
            End If

            rbt(i) = New RadioButton
            With rbt(i)
                ' Radio buttons sharing the form stay mutually exclusive, so checking one unchecks
                ' the previous swatch.
                .Appearance = Appearance.Button
                .BackColor = Drawing.Color.FromName(istr_Color_Name(i))
                .Checked = False
                .FlatStyle = FlatStyle.Popup
                .Location = New Point(li_Coord_X, li_Coord_Y)
                .Name = "Rbt_" & i.ToString
                .Size = New System.Drawing.Size(24, 24)
                .TabIndex = i
                .TabStop = True
                .UseVisualStyleBackColor = False
                ' The handler reads this index back to look up the colour name.
                .Tag = i
                AddHandler .CheckedChanged, AddressOf Rbt_Color_CheckedChanged
            End With

            Controls.Add(rbt(i))
            li_Coord_X = li_Coord_X + 28
            col += 1
        Next
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region " Evento CheckedChanged dos radiobuttons "
    Private Sub Rbt_Color_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CheckedChanged also fires on the button being unchecked, so only the newly checked one
        ' writes its name.
        If sender.CHecked Then Txt_Name_Color.Text = istr_Color_Name(sender.Tag)
    End Sub
#End Region

#Region " Evento Load "
    Private Sub Frm_Dialog_Color_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim li_Color_Pos As Integer = 0
        If Not _Color.IsEmpty Then
            ' A colour built from ARGB values has no matching name here, so IndexOf gives -1 and
            ' nothing is pre-checked; a match raises CheckedChanged and fills the text box.
            li_Color_Pos = Array.IndexOf(istr_Color_Name, _Color.Name)
            If li_Color_Pos >= 0 Then
                If Not rbt Is Nothing Then
                    rbt(li_Color_Pos).Checked = True
                End If
            End If
        End If
    End Sub
#End Region

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        ' Also closes the dialog, so callers should ignore Color unless OK was returned.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
