' Exports account movements for a chosen date and account range to an XML file. The constructor
' keeps the connection string and reads the server, database, user and password out of it. Load
' opens a SqlConnection, sets the default ranges and creates the ClsGeraFileIXDEVO loader, whose
' Informacao messages go to the log box. Export is enabled only after a target file is picked;
' ExportarInventario then validates the parameters, has the loader fill a subFinReport and hands
' it to MyIxdevoFile.WriteXML.
Imports System.Data.SqlClient
Public Class frmDoc
    Private m_dados As subFinReport 'Tabela Final
    Private m_Server As String
    Private m_DataBase As String
    Private m_User As String
    Private m_Senha As String
    Private AdoCn As SqlConnection
    Private m_ConnectString As String
    Private bConn As Boolean
    Private bFile As Boolean

    Private WithEvents m_ObjFile As ClsGeraFileIXDEVO
    Private m_FileIXDEVO As MyIxdevoFile
    Private m_MyNif As String
    Private m_AnoEmp As Integer
    Public Sub New(ByVal sConn As String, ByVal MyNIF As String, ByVal AnoEmp As String)
        InitializeComponent()
        m_ConnectString = sConn
        m_MyNif = MyNIF
        ' m_AnoEmp is an Integer, so the concatenated text is converted implicitly, and a
        ' non-numeric year throws here.
        m_AnoEmp = "" & AnoEmp 'Ano Empresarial selecionado
        Dim ConnectionBuilder As SqlConnectionStringBuilder
        'Construir uma ligação
        ConnectionBuilder = New SqlConnectionStringBuilder(sConn)

        'Extrair as variáveis de ligação
        m_Server = ConnectionBuilder("SERVER").ToString
        m_DataBase = ConnectionBuilder("DATABASE").ToString
        m_User = ConnectionBuilder("USER").ToString
        m_Senha = ConnectionBuilder("PWD").ToString

    End Sub
    Private Sub frmDoc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Exportar Dados de Consolidação - v"
        Dim MyVersao As System.Version
        MyVersao = My.Application.Info.Version
        Me.Text = Me.Text & MyVersao.Major & "." & MyVersao.Minor & "." & MyVersao.Build & "." & MyVersao.Revision
        MyVersao = Nothing
        ' Setting these values fires the ValueChanged handlers, so the first and last day of the
        ' year enable chk00 and chk13 to chk16.
        EcrDoDia.Value = DateSerial(m_AnoEmp, 1, 1)
        EcrAoDia.Value = DateSerial(m_AnoEmp, 12, 31)
        EcrContaInf.Text = "11"
        EcrContaSup.Text = "899999999999"
        ' Both catch branches mark the connection as unavailable and show the error in red, and
        ' the loader below is created whether or not the open succeeded.
        Try
            AdoCn = New SqlConnection(m_ConnectString)
            AdoCn.Open()
            bConn = True
        Catch ex As SqlException
            lblInfo.BackColor = Color.Red
            lblInfo.Text = ex.Message
            bConn = False
        Catch ex As Exception
            lblInfo.BackColor = Color.Red
            lblInfo.Text = ex.Message
            bConn = False
        End Try
        ' Starts with no target file, so Export stays disabled until bt_File_Click gets OK from
        ' the save dialog.
        bFile = False
        bt_File.Enabled = True
        m_ObjFile = New ClsGeraFileIXDEVO(AdoCn, m_MyNif)
        If bConn Then
            lblInfo.Text = " Aguardar a exportação dos dados..."
            lblInfo.BackColor = Me.BackColor
        Else
            lblInfo.BackColor = Color.Red
            lblInfo.Text = "Não existe ligação activa para a base de dados..."
        End If
        bt_Export.Enabled = bFile
    End Sub

    Private Sub frmDoc_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' The connection opened in Load lives as long as the form and is released here.
        If AdoCn IsNot Nothing Then AdoCn.Dispose()
    End Sub

    Private Sub bt_Close_Click(sender As Object, e As EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub

    Private Sub addText(ByVal s As String)
        ' Each message is appended after a line break, so an empty log gets a blank first line.
        InfoTxt.Text = InfoTxt.Text & vbNewLine & s
    End Sub
    Private Sub PutText(ByVal s)
        InfoTxt.Text = s
    End Sub
    Private Sub bt_File_Click(sender As Object, e As EventArgs) Handles bt_File.Click
        With oSave
            .Filter = "Ficheiros XML(*.xml)|*.xml"
            ' The suggested file name is built from the loader's EmpNIF.
            .FileName = "DADOS_" & m_ObjFile.EmpNIF & ".xml"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                lblNome.Text = .FileName
                bFile = True
            Else
                lblNome.Text = ""
                bFile = False
            End If
        End With
        bt_Export.Enabled = bFile
    End Sub

    Private Function ExportarInventario() As Boolean
        Dim bResult As Boolean
        Dim MyDados As subFinReport
        Dim Msgerro As String
        Dim Linhas As Integer
        MyDados = New subFinReport
        Linhas = 0
        bResult = True
        Msgerro = ""
        ' Checks run in order and only the first failure is reported: same year, then start not
        ' after end, then the account range.
        If Year(EcrDoDia.Value) <> Year(EcrAoDia.Value) Then
            Msgerro = "Período de exportação tem de datas anos iguais..."
            bResult = False
        ElseIf EcrDoDia.Value > EcrAoDia.Value Then
            Msgerro = "Data de inicial de exportação tem de ser inferior à data final..."
            bResult = False
        ElseIf (Me.EcrContaInf.Text.Trim > Me.EcrContaSup.Text.Trim) Then
            Msgerro = "Conta inicial de exportação tem de ser inferior à conta final..."
            bResult = False

        End If
        If bResult Then 'Parâmetros iniciais de exportação são válidos...
            ' A disabled box keeps its Checked state, so only a box that is also enabled counts.
            If m_ObjFile.CarregarDadosContas(Me.EcrContaInf.Text, Me.EcrContaSup.Text, EcrDoDia.Value, EcrAoDia.Value, chk00.Checked And chk00.Enabled, chk13.Checked And chk13.Enabled, chk14.Checked And chk14.Enabled, chk15.Checked And chk15.Enabled, chk16.Checked And chk16.Enabled, MyDados) Then
                m_FileIXDEVO = New MyIxdevoFile
                m_FileIXDEVO.Dados = MyDados
                ' Writes to the path shown in lblNome, which bt_File_Click set from the save
                ' dialog.
                If m_FileIXDEVO.WriteXML(lblNome.Text) Then
                    lblInfo.Text = ""
                    addText("Operação realizada com sucesso...")
                    MsgBox("Operação com sucesso")
                Else
                    lblInfo.Text = ""
                    addText(m_FileIXDEVO.Mensagem)
                    MsgBox(m_FileIXDEVO.Mensagem, MsgBoxStyle.Critical, "Carregar dados XML")
                End If
            Else
                lblInfo.Text = ""
                addText(m_ObjFile.Mensagem)
                MsgBox(m_ObjFile.Mensagem, MsgBoxStyle.Critical, "Carregar Movimentos das Contas")
            End If
        Else
            MsgBox(Msgerro, MsgBoxStyle.Critical, "Validar parâmetros de exportação")
        End If

        ' Returns True on every path; the outcome reaches the user only through the log and the
        ' message boxes.
        Return True
    End Function

    Private Sub bt_Export_Click(sender As Object, e As EventArgs) Handles bt_Export.Click
        ExportarInventario()
    End Sub

    Private Sub EcrDoDia_ValueChanged(sender As Object, e As EventArgs) Handles EcrDoDia.ValueChanged
        Dim bActivate As Boolean
        With EcrDoDia.Value
            ' The opening checkbox is usable only when the start date is the first of January.
            bActivate = .Day() = 1 And Me.EcrDoDia.Value.Month = 1
        End With
        chk00.Enabled = bActivate
    End Sub


    Private Sub EcrAoDia_ValueChanged(sender As Object, e As EventArgs) Handles EcrAoDia.ValueChanged
        Dim bActivate As Boolean
        With EcrAoDia.Value
            ' The four closing checkboxes are usable only when the end date is the thirty-first of
            ' December.
            bActivate = .Day() = 31 And Me.EcrAoDia.Value.Month = 12
        End With

        chk13.Enabled = bActivate
        chk14.Enabled = bActivate
        chk15.Enabled = bActivate
        chk16.Enabled = bActivate

    End Sub
    ''' <summary>
    ''' Messages the loader raises through its Informacao event are appended to the log box.
    ''' </summary>
    Private Sub m_ObjFile_Informacao(Msg As String) Handles m_ObjFile.Informacao
        addText(Msg)
    End Sub
End Class
