''' <summary>
''' Writes small one-colour pictures to blob columns through the image helpers and reads them back,
''' checking bytes, pixels and sizes. The constructor calls Dispose first, so a table or row left by
''' an earlier run is gone, then creates a two-row photo table. Dispose also empties the
''' default-image table and clears the company logo. Picture makes a 4×3 bitmap of one colour and
''' Png gives its encoded bytes, which the tests compare with what the helpers store.
''' </summary>
Public Class Images_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Dispose()
        Run_Sql("CREATE TABLE `falcon_cia`.`fxi_foto` (`id` int PRIMARY KEY, `imagem` longblob, `ctrl_upd` tinyint(1) NOT NULL DEFAULT 0)",
                "INSERT INTO `falcon_cia`.`fxi_foto` (`id`) VALUES (1), (2)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxi_foto`", "DELETE FROM `falcon_cia`.`cnf_sem_imagem`", "UPDATE `falcon_cia`.`empresa` SET `logotipo` = NULL")
    End Sub

    Private Shared Function Picture(Fill As Color) As Bitmap
        Dim Result As New Bitmap(4, 3)
        Using Drawing = Graphics.FromImage(Result)
            Drawing.Clear(Fill)
        End Using
        Return Result
    End Function

    Private Shared Function Png(Fill As Color) As Byte()
        Using Stream As New IO.MemoryStream
            Picture(Fill).Save(Stream, Imaging.ImageFormat.Png)
            Return Stream.ToArray
        End Using
    End Function

    <Fact>
    Public Sub Saved_Pictures_Read_Back_The_Same()
        Dim Source As New PictureBox With {.Image = Picture(Color.Red)}
        Save_Image_Picture_Box(1, Source, "imagem", "fxi_foto")
        ' The stored bytes are the encoded picture alone, with no spare buffer after it.
        Assert.Equal(CLng(Png(Color.Red).Length), Scalar("SELECT LENGTH(`imagem`) FROM `falcon_cia`.`fxi_foto` WHERE `id` = 1"))
        Dim Icons As New ImageList
        Icons.Images.Add("verde", Picture(Color.Lime))
        Save_Image_Image_List(2, Icons, "verde", "imagem", "fxi_foto")
        ' Both saves leave ctrl_upd at 0 on every row of the table.
        Assert.Equal(0L, Scalar("SELECT SUM(`ctrl_upd`) FROM `falcon_cia`.`fxi_foto`"))

        Dim Target As New PictureBox
        Get_PictureBox(1, "fxi_foto", Target, "imagem")
        Assert.Equal(New Size(4, 3), Target.Image.Size)
        Assert.Equal(Color.Red.ToArgb, DirectCast(Target.Image, Bitmap).GetPixel(2, 1).ToArgb)
        Get_PictureBox(2, "fxi_foto", Target, "imagem")
        Assert.Equal(Color.Lime.ToArgb, DirectCast(Target.Image, Bitmap).GetPixel(0, 0).ToArgb)
        ' No row has id 3, so loading it clears the picture box instead of keeping the lime image.
        Get_PictureBox(3, "fxi_foto", Target, "imagem")
        Assert.Null(Target.Image)
        Assert.Equal(New Size(4, 3), GetImageFromBLOB(Scalar("SELECT `imagem` FROM `falcon_cia`.`fxi_foto` WHERE `id` = 1")).Size)
    End Sub

    <Fact>
    Public Sub Default_Photos_And_Company_Logo_Come_From_Their_Tables()
        For Each Row In {(1, Color.Blue), (2, Color.Red), (3, Color.Lime), (4, Color.Yellow)}
            ' Each PNG goes into SQL as a hexadecimal literal: BitConverter gives byte pairs
            ' separated by dashes, and removing the dashes leaves the digits that follow 0x.
            Run_Sql("INSERT INTO `falcon_cia`.`cnf_sem_imagem` (`id`, `imagem`) VALUES (" & Row.Item1 & ", 0x" & BitConverter.ToString(Png(Row.Item2)).Replace("-", "") & ")")
        Next
        Dim Photo, Front, Side, Rear As New PictureBox
        Initialize_Photo(Photo, "imagem")
        Initialize_Image_Model_Vehicle(Front, Side, Rear, "imagem")
        ' Ids 1 to 4 of the default-image table feed the photo and then the front, side and rear
        ' views, in that order, and each is told apart by its colour.
        Assert.Equal({Color.Blue.ToArgb, Color.Red.ToArgb, Color.Lime.ToArgb, Color.Yellow.ToArgb},
                     {Photo, Front, Side, Rear}.Select(Function(P) DirectCast(P.Image, Bitmap).GetPixel(0, 0).ToArgb).ToArray)

        Run_Sql("UPDATE `falcon_cia`.`empresa` SET `logotipo` = 0x" & BitConverter.ToString(Png(Color.Blue)).Replace("-", ""))
        ' The logo comes back at 600×202 although the stored picture is 4×3, and both logo helpers
        ' return that same size.
        Assert.Equal(New Size(600, 202), Get_Logo_Company_ListView(Empresa.Sigla).Size)
        Dim Rst As New ADODB.Recordset
        ' Query_Consult fills the recordset, and Get_ImageList_Stream then reads the logotipo blob
        ' from it.
        Assert.True(Query_Consult("SELECT `logotipo` FROM `empresa`", Rst))
        Assert.Equal(New Size(600, 202), Get_ImageList_Stream(Rst, "logotipo").Size)
    End Sub

End Class
