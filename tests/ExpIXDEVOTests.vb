Imports System.Data.SqlClient
Imports System.Xml.Linq
Imports SqlServerStandIn
Imports Xunit

''' <summary>
''' Opens frmDoc, and loads and writes as frmDoc.ExportarInventario does, over a SqlConnection to
''' the SQL Server stand-in. Accounts: 111 with periods 0 and 1 in 2025 and one movement of 2024, 211 with no
''' movements, 311 with period 13, and 411 of another TipoConta.
''' </summary>
Public Class ExpIXDEVOTests
    ''' <summary>
    ''' Six values per movement: id, account, date, period, debit, credit. Summing the 2025 entries
    ''' of the TipoConta 2 accounts gives 1000 + 0 + 100 + 40 + 0 + 50.5 = 1190.5. The 7 from 2024
    ''' is outside the dates, and the 9 belongs to account 411, so neither counts.
    ''' </summary>
    Private Const DADOS As String =
        "INSERT INTO Conta VALUES ('111', 2), ('211', 2), ('311', 2), ('411', 1);" &
        "INSERT INTO Movimento VALUES (1, '111', '2025-01-01', 0, 1000, 0), (2, '111', '2025-01-15', 1, 100, 40)," &
        " (3, '111', '2024-12-31', 12, 7, 0), (4, '311', '2025-12-30', 13, 0, 50.5), (5, '411', '2025-03-01', 3, 9, 0);"
    ''' <summary>
    ''' Collects the Informacao messages of every generator built by NovoGerador. xUnit creates a
    ''' new class instance for each test, so each test starts with an empty list.
    ''' </summary>
    Private ReadOnly m_Mensagens As New List(Of String)

    ''' <summary>
    ''' The connection string of a stand-in over a new database, which holds the schema and the data
    ''' above when bDados is True and no tables otherwise.
    ''' </summary>
    Private Function NovaBase(ByVal bDados As Boolean) As String
        ' Port 0 lets the listener take a free port, which Port reads once Start has run.
        ' GetTempFileName creates an empty file, which SQLite opens as a database with no tables.
        Dim oServer As New SqlServer(0, Path.GetTempFileName())
        oServer.Start()
        ' SqlClient reads "host,port" as a TCP address on that port.
        Dim sConn As String = "SERVER=127.0.0.1," & oServer.Port & ";DATABASE=CONTAB;USER=sa;PWD=x"
        If bDados Then
            ' The schema and the inserts go to the server as one SQL batch.
            Using oConn As New SqlConnection(sConn), oCmd As New SqlCommand(File.ReadAllText("schema.sql") & DADOS, oConn)
                oConn.Open()
                oCmd.ExecuteNonQuery()
            End Using
        End If
        Return sConn
    End Function

    ''' <summary>
    ''' A ClsGeraFileIXDEVO on an open connection to NovaBase(bDados).
    ''' </summary>
    Private Function NovoGerador(ByVal bDados As Boolean) As ClsGeraFileIXDEVO
        Dim oConn As New SqlConnection(NovaBase(bDados))
        oConn.Open()
        Dim oFile As New ClsGeraFileIXDEVO(oConn, "500000000")
        ' Every message the generator raises ends up in m_Mensagens, which the later asserts
        ' compare in order.
        AddHandler oFile.Informacao, Sub(sMsg) m_Mensagens.Add(sMsg)
        Return oFile
    End Function

    <Theory>
    <InlineData(True, "Aguardar a exportação dos dados...")>
    <InlineData(False, "Não existe ligação activa para a base de dados...")>
    Public Sub frmDoc_AoAbrir_MostraOAnoEOEstadoDaLigacao(ByVal bServidor As Boolean, ByVal sEstado As String)
        ' Binding port 0 and stopping at once yields a port that is free. When bServidor is False
        ' nothing listens there, so the form's connection fails within Connect Timeout=2.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, Net.IPEndPoint).Port
        oListener.Stop()
        If bServidor Then
            Dim oServer As New SqlServer(nPort, Path.GetTempFileName())
            oServer.Start()
        End If
        Using oForm As New frmDoc("SERVER=127.0.0.1," & nPort & ";DATABASE=CONTAB;USER=sa;PWD=x;Connect Timeout=2", "500000000", "2025")
            oForm.Show()
            Assert.StartsWith("Exportar Dados de Consolidação - v", oForm.Text)
            Assert.Equal(sEstado, oForm.Controls.Find("lblInfo", True)(0).Text.Trim())
            ' Both pickers span the business year passed as the third argument, here 1 January to
            ' 31 December 2025.
            Assert.Equal(#1/1/2025#, CType(oForm.Controls.Find("EcrDoDia", True)(0), DateTimePicker).Value)
            Assert.Equal(#12/31/2025#, CType(oForm.Controls.Find("EcrAoDia", True)(0), DateTimePicker).Value)
        End Using
    End Sub

    <Fact>
    Public Sub frmDoc_Exportar_DeixaDeForaOsPeriodosDesactivados()
        Dim sFile As String = Path.GetTempFileName()
        Using oForm As New frmDoc(NovaBase(True), "500000000", "2025")
            oForm.Show()
            ' Periods 13 to 16 stay ticked, but the end date before 31 December disables them.
            CType(oForm.Controls.Find("EcrAoDia", True)(0), DateTimePicker).Value = #12/30/2025#
            ' The export writes to the path held in lblNome.
            oForm.Controls.Find("lblNome", True)(0).Text = sFile
            Dim oExport As Button = oForm.Controls.Find("bt_Export", True)(0)
            oExport.Enabled = True
            ' Closes the message box that reports the outcome.
            Using oTimer As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                ' The tick runs while the modal box pumps messages, so PerformClick returns once
                ' every form but oForm is closed.
                AddHandler oTimer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot oForm).ToList().ForEach(Sub(f) f.Close())
                oExport.PerformClick()
            End Using
        End Using
        ' Account 311's only entry is in period 13, which the end date disables, so 311 drops out.
        ' Account 411 has another TipoConta and is never listed.
        Assert.Equal({"111", "211"}, XDocument.Load(sFile).Root.<glAccountTable>.<glAccount>.Select(Function(c) c.@no))
    End Sub

    <Fact>
    Public Sub Exportar_EscreveOXmlDasContasEPeriodosEscolhidos()
        Dim oDados As New subFinReport
        Dim sFile As String = Path.GetTempFileName()
        Dim oGerador As ClsGeraFileIXDEVO = NovoGerador(True)
        ' Compared with the test at 466, setting the first two flags to True keeps the period 0
        ' and period 13 entries.
        Assert.True(oGerador.CarregarDadosContas("11", "899999999999", #1/1/2025#, #12/31/2025#, True, True, False, False, False, oDados), oGerador.Mensagem)
        Dim oXml As New MyIxdevoFile
        oXml.Dados = oDados
        Assert.True(oXml.WriteXML(sFile), oXml.Mensagem)

        Dim oRoot As XElement = XDocument.Load(sFile).Root
        Assert.Equal("subFinReport", oRoot.Name.LocalName)
        Assert.Equal("Microsoft Dynamics NAV", oRoot.@product)
        Assert.Equal("EUR", oRoot.@currencyLCY)
        Assert.Equal("2025-01-01", oRoot.@startingDate)
        Assert.Equal("2025-12-31", oRoot.@endingDate)
        ' The sum of every debit and credit written: 1000 + 100 + 40 + 50.5 = 1190.5.
        Assert.Equal("1190.5", oRoot.@checkSum)
        Dim oContas As List(Of XElement) = oRoot.<glAccountTable>.<glAccount>.ToList()
        Assert.Equal({"111", "211", "311"}, oContas.Select(Function(c) c.@no))
        ' The 2024 entry of account 111 falls before startingDate and does not appear.
        Assert.Equal({"2025-01-01|1000|0", "2025-01-15|100|40"},
                     oContas(0).<glEntry>.Select(Function(e) e.@postingDate & "|" & e.@amountDebit & "|" & e.@amountCredit))
        Assert.Empty(oContas(1).<glEntry>)
        Assert.Equal("50.5", oContas(2).<glEntry>.Single().@amountCredit)
        ' One message for each prefix from 1* to 9*, in order.
        Assert.Equal(Enumerable.Range(1, 9).Select(Function(i) "Exportar dados referentes às contas: " & i & "*"), m_Mensagens)
    End Sub

    <Fact>
    Public Sub CarregarDadosContas_SemAberturaNemMes13_DeixaEssesPeriodosDeFora()
        Dim oDados As New subFinReport
        Assert.True(NovoGerador(True).CarregarDadosContas("11", "899999999999", #1/1/2025#, #12/31/2025#, False, False, False, False, False, oDados))
        Assert.Equal({"111", "211"}, oDados.glAccountTable.Select(Function(c) c.no))
        ' Only the period 1 entry is left once period 0 is excluded.
        Assert.Equal(#1/15/2025#, oDados.glAccountTable(0).glEntry.Single().postingDate)
        ' 100 + 40 from the one entry left; the 1000 opening and the 50.5 of period 13 are
        ' excluded.
        Assert.Equal(140D, oDados.checkSum)
    End Sub

    <Fact>
    Public Sub GetDadosContas_LeTodosOsPeriodosDasDatas()
        Dim oDados As New subFinReport
        Assert.True(NovoGerador(True).GetDadosContas("11", "899999999999", #1/1/2025#, #12/31/2025#, False, False, False, False, False, oDados))
        Assert.Equal({"111", "211", "311"}, oDados.glAccountTable.Select(Function(c) c.no))
        Assert.Equal(2, oDados.glAccountTable(0).glEntry.Length)
        ' In the object, an account with no movements has a null glEntry, which the XML shows as
        ' no glEntry elements.
        Assert.Null(oDados.glAccountTable(1).glEntry)
        Assert.Equal(1190.5D, oDados.checkSum)
        ' Account 211 has no movements, yet it is reported with the date 1900-01-01.
        Assert.Equal({"111 no dia 2025-01-01", "111 no dia 2025-01-15", "211 no dia 1900-01-01", "311 no dia 2025-12-30"}, m_Mensagens)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub CarregarDadosContas_SemTabelasOuSemLigacao_DevolveFalseComAMensagem(ByVal bLigada As Boolean)
        ' Without a connection, as frmDoc hands it on when the server could not be reached.
        Dim oGerador As ClsGeraFileIXDEVO = If(bLigada, NovoGerador(False), New ClsGeraFileIXDEVO(New SqlConnection(), "500000000"))
        ' The unopened SqlConnection, and a database with no tables, both end in False rather than
        ' an exception.
        Assert.False(oGerador.CarregarDadosContas("11", "899999999999", #1/1/2025#, #12/31/2025#, True, True, True, True, True, New subFinReport))
        Assert.StartsWith("Obter Lista de Valores:", oGerador.Mensagem)
    End Sub

    <Fact>
    Public Sub WriteXML_PastaInexistente_DevolveFalseComAMensagem()
        Dim oXml As New MyIxdevoFile
        oXml.Dados = New subFinReport
        ' The random GUID folder does not exist, so StreamWriter throws inside WriteXML's Try, and
        ' WriteXML returns False.
        Assert.False(oXml.WriteXML(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "DADOS.xml")))
        Assert.NotEmpty(oXml.Mensagem)
    End Sub
End Class
