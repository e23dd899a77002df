''' <summary>
''' Loads a three-row table into a grid through Load_Tables_DataGridView and checks which rows,
''' headers, alignments, typed values and progress figures result. The host form holds the grid and
''' a status strip with a named progress bar and percentage label, and that strip is passed to the
''' loader. Load fixes every argument except the criterion, searching descricao and sorting by id.
''' Rows reads the bound DataTable, and Ids reads the visible grid.
''' </summary>
Public Class Mod_DataGridView_Tests
    Implements IDisposable

    Private ReadOnly Host As New Form
    Private ReadOnly Grid As New DataGridView
    Private ReadOnly Status As New StatusStrip
    Private ReadOnly Progress As New ToolStripProgressBar With {.Name = "Tspb_Progress"}
    Private ReadOnly Percent As New ToolStripStatusLabel With {.Name = "Tssl_Percentual"}

    Public Sub New()
        Connect_Test()
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxg_poste`",
                "CREATE TABLE `falcon_cia`.`fxg_poste` (`id` int PRIMARY KEY, `descricao` varchar(50), `altura` decimal(6,2), `dt_cadastro` datetime)",
                "INSERT INTO `falcon_cia`.`fxg_poste` VALUES (1, 'Poste alto', 12.5, '2026-01-02 03:04:05'), (2, 'Poste baixo', NULL, NULL), (3, 'Cruzeta alta', 1, '2026-02-01 00:00:00')")
        Status.Items.AddRange({Progress, Percent})
        Host.Controls.AddRange({Grid, Status})
        Host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxg_poste`")
        Host.Close()
    End Sub

    Private Sub Load(Criterion As String)
        ' Each header pair is a caption and a format code; the tests show D columns right-aligned
        ' and C columns centred.
        Load_Tables_DataGridView(Grid, "fxg_poste", Criterion, {{"Código", "D"}, {"Descrição", "E"}, {"Altura", "D"}, {"Cadastro", "C"}},
                                 {"id", "descricao", "altura", "dt_cadastro"}, {"descricao"}, "falcon_cia", Status, "`id`")
    End Sub

    ''' <summary>The rows of the table the grid is bound to.</summary>
    Private Function Rows() As System.Data.DataRow()
        Return DirectCast(Grid.DataSource, System.Data.DataTable).Rows.Cast(Of System.Data.DataRow).ToArray
    End Function

    ''' <summary>The ids of the rows the grid shows.</summary>
    Private Function Ids() As String
        Return String.Join(",", Grid.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) R.Cells("id").Value))
    End Function

    <Fact>
    Public Sub Loads_Filtered_Rows_With_Friendly_Typed_Columns_And_Progress()
        Load("alt")
        ' "alt" matches "Poste alto" and "Cruzeta alta" in descricao, so rows 1 and 3 remain.
        Assert.Equal("1,3", Ids())
        Assert.Equal({"Código", "Descrição", "Altura", "Cadastro"}, Grid.Columns.Cast(Of DataGridViewColumn).Select(Function(C) C.HeaderText).ToArray)
        Assert.Equal(DataGridViewContentAlignment.MiddleRight, Grid.Columns("altura").DefaultCellStyle.Alignment)
        Assert.Equal(DataGridViewContentAlignment.MiddleCenter, Grid.Columns("dt_cadastro").DefaultCellStyle.Alignment)
        Assert.Equal(12.5, Rows(0)("altura"))
        Assert.Equal(New Date(2026, 1, 2, 3, 4, 5), Rows(0)("dt_cadastro"))
        ' The progress maximum and value both equal the two loaded rows.
        Assert.Equal(2, Progress.Maximum)
        Assert.Equal(2, Progress.Value)
    End Sub

    <Fact>
    Public Sub Criterion_With_Equal_Sign_Is_Used_As_Given_And_Nulls_Get_Defaults()
        Load("`id` = 2")
        Assert.Equal("2", Ids())
        ' The NULL altura of row 2 is read back as 0.
        Assert.Equal(0.0, Rows(0)("altura"))
        ' The value after "=" is compared as it is, not read as SQL.
        Assert.Empty(Close_Dialogs(Sub() Load("descricao = Poste baixo")))
        ' The grid still shows the row from the previous load.
        Assert.Equal("2", Ids())
        ' An empty criterion loads all three rows.
        Load("")
        Assert.Equal("1,2,3", Ids())
    End Sub

End Class
