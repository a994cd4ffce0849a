' Reads ledger accounts and their movements from SQL Server into a subFinReport object whose
' classes map to XML, with one account element per code and one entry per movement. The caller
' builds the class with an open connection and then calls one of two methods. GetDadosContas runs
' a single query over the whole account range. CarregarDadosContas runs one query per leading
' digit and also filters by accounting month. Both fill the caller's oDados and raise Informacao
' to report progress. On failure they return False and leave the reason in Mensagem.
Imports ExpIXDEVO.Cyraren
Imports System.Data.SqlClient
Public Class ClsGeraFileIXDEVO
    ''' <summary>
    ''' Must already be open when either method runs, since ExecuteReader is called on it directly
    ''' and the code never opens or closes it.
    ''' </summary>
    Private m_Conn As SqlConnection
    ''' <summary>
    ''' Holds the last error text, prefixed with the stage that failed. It is set only on failure
    ''' and never cleared on success, so read it only after a False return.
    ''' </summary>
    Private m_Messagem As String
    Private m_NIF As String
    Private m_DataIni As System.DateTime
    Private m_DataFim As System.DateTime
    Private m_ContaInf As String
    Private m_ContaSup As String

#Region "Eventos Personalizados"
    ''' <summary>
    ''' Handlers run synchronously inside the read loops, so a slow handler slows the whole export.
    ''' </summary>
    Public Event Informacao(ByVal Msg As String)
#End Region

    Sub New(ByVal oConn As SqlConnection, ByVal sNIF As String)
        m_Conn = oConn
        m_NIF = sNIF
    End Sub

    Property Mensagem() As String
        Get
            Mensagem = m_Messagem
        End Get
        Set(ByVal value As String)
            m_Messagem = value
        End Set
    End Property
    Property DataFim() As System.DateTime
        Get
            DataFim = m_DataFim
        End Get
        Set(ByVal value As System.DateTime)
            m_DataFim = value
        End Set
    End Property
    Property DataIni() As System.DateTime
        Get
            DataIni = m_DataIni
        End Get
        Set(ByVal value As System.DateTime)
            m_DataIni = value
        End Set
    End Property
    ReadOnly Property EmpNIF() As String
        Get
            EmpNIF = m_NIF
        End Get
    End Property
    Property ContaSup() As String
        Get
            ContaSup = m_ContaSup
        End Get
        Set(ByVal value As String)
            m_ContaSup = value
        End Set
    End Property
    Property ContaInf() As String
        Get
            ContaInf = m_ContaInf
        End Get
        Set(ByVal value As String)
            m_ContaInf = value
        End Set
    End Property
    ''' <summary>
    ''' Loads each type 2 account from daConta to ateConta, inclusive, into oDados.glAccountTable,
    ''' together with its movements dated DoDia to aoDia. Returns False with Mensagem set if the
    ''' query or the read fails, and oDados may then be partly filled.
    ''' </summary>
    Function GetDadosContas(ByVal daConta As String, ByVal ateConta As String, ByVal DoDia As Date, ByVal aoDia As Date, ByVal bAbt As Boolean, ByVal bMes13 As Boolean, ByVal bMes14 As Boolean, ByVal bMes15 As Boolean, ByVal bMes16 As Boolean, ByRef oDados As subFinReport) As Boolean
        Dim MyOK As Boolean = True
        Dim sSQL As String
        Dim oCmd As SqlCommand
        Dim DMovto As Date
        Dim IDMovto As Long
        Dim sMesMov As String
        Dim nCol As Integer
        Dim nRow As Integer
        Dim oRegDados As SqlDataReader
        Dim sConta As String
        Dim sContaOld As String
        Dim dCredMovto As Decimal
        Dim dDebMovto As Decimal
        Dim dCheckSum As Decimal
        ' The LEFT JOIN keeps an account with no movements as a single row with ID -1. A movement
        ' outside the dates removes its row, so an account whose movements all fall outside the
        ' range does not appear. Codes compare as text: with daConta "1" and ateConta "2", the
        ' codes "19999" and "2" are inside the range but "21" is not.
        sSQL = "SELECT E.CodConta, ISNULL(M.IdMov,-1) AS ID, ISNULL(M.DataMov,'1900-01-01') AS DtMov, " & _
                " ISNULL(M.MesMov,'20') AS MMov, ISNULL(DebitoMov,0) as DebMov, ISNULL(CreditoMov,0) as CreMov " & _
                " FROM Conta AS E " & _
                " LEFT JOIN Movimento AS M ON E.CodConta = M.CodConta " & _
                " WHERE E.CodConta >= @daConta" & _
                " AND E.CodConta <= @ateConta" & _
                " AND ( ISNULL(M.IdMov,-1) = -1  " & _
                " OR (  DataMov >= @DoDia AND DataMov <= @aoDia )  )" & _
                " AND E.TipoConta = 2 " & _
                " ORDER BY E.CodConta, ISNULL(M.DataMov,'')"

        ' Starts empty so that the first row read opens a new account entry.
        sContaOld = ""
        oCmd = New SqlCommand(sSQL, m_Conn)
        oCmd.Parameters.AddWithValue("@daConta", daConta.Trim)
        oCmd.Parameters.AddWithValue("@ateConta", ateConta.Trim)
        ' Dates are sent as yyyy-MM-dd text, so any time of day on DoDia and aoDia is dropped
        ' before the server compares them.
        oCmd.Parameters.AddWithValue("@DoDia", DoDia.ToString("yyyy-MM-dd"))
        oCmd.Parameters.AddWithValue("@aoDia", aoDia.ToString("yyyy-MM-dd"))
        oRegDados = Nothing
        ' Both start at -1 so the first increment gives index 0. nRow counts accounts and nCol
        ' counts entries within the current account.
        nCol = -1
        nRow = -1
        sConta = ""
        IDMovto = 0
        DMovto = Now
        dCheckSum = 0
        dCredMovto = 0
        dDebMovto = 0
        sMesMov = ""
        '-- Apresentar os dados
        Try
            oRegDados = oCmd.ExecuteReader()
        Catch ex As Exception
            MyOK = False
            m_Messagem = "Obter Lista de Valores:" & ex.Message
        End Try
        If MyOK Then
            Try
                ' The header is written only once the reader is open, so a failed query leaves
                ' oDados untouched.
                With oDados
                    .product = "Microsoft Dynamics NAV"
                    .productVersion = 4
                    .formatVersion = 1
                    .subCompanyName = "EMPRESA"
                    .currencyLCY = "EUR"
                    .startingDate = DoDia
                    .endingDate = aoDia
                    .reportingDate = Now
                    .reportingUserID = "EMPRESA"
                End With
                While oRegDados.Read
                    '-- Dados das Contas
                    sConta = CType(oRegDados.GetValue(oRegDados.GetOrdinal("CodConta")), String)
                    IDMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("ID")), Integer)
                    dCredMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("CreMov")), Decimal)
                    dDebMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("DebMov")), Decimal)
                    sMesMov = CType(oRegDados.GetValue(oRegDados.GetOrdinal("MMov")), String)
                    DMovto = CVTextoData(CType(oRegDados.GetValue(oRegDados.GetOrdinal("DtMov")), String))
                    ' Rows arrive sorted by account code, so a change of code marks a new account.
                    ' Each new account grows glAccountTable by one with ReDim Preserve and resets
                    ' nCol, so its entries start again at index 0.
                    If sConta <> sContaOld Then
                        nRow += 1
                        ReDim Preserve oDados.glAccountTable(nRow)
                        oDados.glAccountTable(nRow) = New subFinReportGlAccount
                        oDados.glAccountTable(nRow).no = sConta
                        oDados.glAccountTable(nRow).translationMethod = 0
                        nCol = -1
                    End If
                    ' Rows with ID -1 come from accounts without movements and add no entry, so
                    ' glEntry stays Nothing for that account.
                    If IDMovto > 0 Then
                        nCol += 1
                        ReDim Preserve oDados.glAccountTable(nRow).glEntry(nCol)
                        oDados.glAccountTable(nRow).glEntry(nCol) = New subFinReportGlAccountGlEntry
                        With oDados.glAccountTable(nRow).glEntry(nCol)
                            .amountCredit = dCredMovto
                            .amountDebit = dDebMovto
                            .arcAmountCredit = 0
                            .arcAmountDebit = 0
                            .postingDate = DMovto
                        End With
                        '-- CheckSum
                        dCheckSum = dCheckSum + dDebMovto + dCredMovto
                    End If
                    sContaOld = sConta
                    RaiseEvent Informacao(sConta & " no dia " & DMovto.ToString("yyyy-MM-dd"))
                End While
                ' checkSum is debits plus credits over every entry, not a balance: a debit of 100
                ' and a credit of 40 give 140.
                oDados.checkSum = dCheckSum
                oRegDados.Close()
            Catch exD As DataException
                MyOK = False
                m_Messagem = "Movimentos (D):" & exD.Message
                oRegDados.Close()
            Catch ex As Exception
                oRegDados.Close()
                MyOK = False
                m_Messagem = "Movimentos (G):" & ex.Message
            End Try
        End If
        Return MyOK
    End Function
    ''' <summary>
    ''' Fills oDados in the same shape as GetDadosContas but with nine queries, one per leading
    ''' digit 1 to 9, filtered by MesMov. Months 1 to 12 are always included, bAbt adds month 0, and
    ''' bMes13 to bMes16 add months 13 to 16. Account codes starting with anything other than 1 to 9
    ''' are never exported.
    ''' </summary>
    Function CarregarDadosContas(ByVal daConta As String, ByVal ateConta As String, ByVal DoDia As Date, _
                                 ByVal aoDia As Date, ByVal bAbt As Boolean, ByVal bMes13 As Boolean, _
                                 ByVal bMes14 As Boolean, ByVal bMes15 As Boolean, ByVal bMes16 As Boolean, _
                                 ByRef oDados As subFinReport) As Boolean
        Dim MyOK As Boolean = True
        Dim sSQL As String = ""
        Dim oCmd As SqlCommand
        Dim DMovto As Date
        Dim IDMovto As Long
        Dim sMesMov As String
        Dim nCol As Integer
        Dim nRow As Integer
        Dim oRegDados As SqlDataReader
        Dim sConta As String

        Dim sContaOld As String = ""
        Dim dCredMovto As Decimal
        Dim dDebMovto As Decimal
        Dim dCheckSum As Decimal
        Dim sCondMes As String
        Dim i As Integer

        oRegDados = Nothing
        ' Set once and not reset per prefix, so accounts from all nine queries append to one
        ' glAccountTable in digit order.
        nRow = -1
        nCol = -1

        sConta = ""
        IDMovto = 0
        DMovto = Now
        dCheckSum = 0
        dCredMovto = 0
        dDebMovto = 0
        sMesMov = ""
        ' The header is written before any query, so it is present even if the first query fails.
        With oDados
            .product = "Microsoft Dynamics NAV"
            .productVersion = 4
            .formatVersion = 1
            .subCompanyName = "EMPRESA"
            .currencyLCY = "EUR"
            .startingDate = DoDia
            .endingDate = aoDia
            .reportingDate = Now
            .reportingUserID = "EMPRESA"
        End With
        ' i gives the LIKE prefix: i = 3 sends "3%" and matches codes such as "3" or "31", which
        ' the range parameters then limit further.
        For i = 1 To 9
            ' Example: bAbt and bMes13 True give ( ( MesMov 1 to 12 ) OR = 0 OR = 13 ). Only fixed
            ' text is concatenated into the SQL, and the caller's values go in as parameters.
            sCondMes = " ( " & "( ISNULL(M.MesMov,20) >= 1 AND ISNULL(M.MesMov,20) <= 12 )"
            If bAbt Then
                sCondMes &= " OR ISNULL(M.MesMov,20) = 0 "
            End If
            If bMes13 Then
                sCondMes &= " OR ISNULL(M.MesMov,20) = 13 "
            End If
            If bMes14 Then
                sCondMes &= " OR ISNULL(M.MesMov,20) = 14 "
            End If
            If bMes15 Then
                sCondMes &= " OR ISNULL(M.MesMov,20) = 15 "
            End If
            If bMes16 Then
                sCondMes &= " OR ISNULL(M.MesMov,20) = 16 "
            End If
            sCondMes &= ") "
            '-- Informação
            RaiseEvent Informacao("Exportar dados referentes às contas: " & i.ToString & "*")
            ' ISNULL(M.MesMov,20) = 20 lets through accounts with no movement, whose joined MesMov
            ' is NULL, so they appear whatever month flags are set.
            sSQL = "SELECT E.CodConta, ISNULL(M.IdMov,-1) AS ID, ISNULL(M.DataMov,'1900-01-01') AS DtMov, " & _
                    " ISNULL(M.MesMov,20) AS MMov, ISNULL(DebitoMov,0) as DebMov, " & _
                    " ISNULL(CreditoMov,0) as CreMov " & _
                    " FROM Conta AS E " & _
                    " LEFT JOIN Movimento AS M ON E.CodConta = M.CodConta " & _
                    " WHERE E.CodConta like @Prefixo" & _
                    " AND E.CodConta >= @daConta" & _
                    " AND E.CodConta <= @ateConta" & _
                    " AND ( ISNULL(M.MesMov,20) = 20 OR " & sCondMes & " ) " & _
                    " AND ( ISNULL(M.IdMov,-1) = -1  " & _
                    " OR (  DataMov >= @DoDia AND DataMov <= @aoDia )  )" & _
                    " AND E.TipoConta = 2 " & _
                    " ORDER BY E.CodConta, ISNULL(M.DataMov,'')"
            '-- Apresentar os dados
            Try
                oCmd = New SqlCommand(sSQL, m_Conn)
                oCmd.Parameters.AddWithValue("@Prefixo", i.ToString & "%")
                oCmd.Parameters.AddWithValue("@daConta", daConta.Trim)
                oCmd.Parameters.AddWithValue("@ateConta", ateConta.Trim)
                oCmd.Parameters.AddWithValue("@DoDia", DoDia.ToString("yyyy-MM-dd"))
                oCmd.Parameters.AddWithValue("@aoDia", aoDia.ToString("yyyy-MM-dd"))
                oRegDados = oCmd.ExecuteReader()
            Catch ex As Exception
                MyOK = False
                m_Messagem = "Obter Lista de Valores:" & ex.Message
            End Try
            If MyOK Then
                Try
                    ' Cleared for each prefix. Different prefixes never share a code, so no
                    ' account is split across two queries.
                    sContaOld = ""
                    sConta = ""
                    While oRegDados.Read
                        '-- Dados das Contas
                        sConta = CType(oRegDados.GetValue(oRegDados.GetOrdinal("CodConta")), String)
                        IDMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("ID")), Integer)
                        dCredMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("CreMov")), Decimal)
                        dDebMovto = CType(oRegDados.GetValue(oRegDados.GetOrdinal("DebMov")), Decimal)
                        sMesMov = CType(oRegDados.GetValue(oRegDados.GetOrdinal("MMov")), String)
                        DMovto = CVTextoData(CType(oRegDados.GetValue(oRegDados.GetOrdinal("DtMov")), String))
                        '-- Obter dados dos movimentos
                        If sConta <> sContaOld Then
                            nRow += 1
                            ReDim Preserve oDados.glAccountTable(nRow)
                            oDados.glAccountTable(nRow) = New subFinReportGlAccount
                            oDados.glAccountTable(nRow).no = sConta
                            oDados.glAccountTable(nRow).translationMethod = 0
                            nCol = -1
                        End If
                        If IDMovto > 0 Then
                            nCol += 1
                            ReDim Preserve oDados.glAccountTable(nRow).glEntry(nCol)
                            oDados.glAccountTable(nRow).glEntry(nCol) = New subFinReportGlAccountGlEntry
                            With oDados.glAccountTable(nRow).glEntry(nCol)
                                .amountCredit = dCredMovto
                                .amountDebit = dDebMovto
                                .arcAmountCredit = 0
                                .arcAmountDebit = 0
                                .postingDate = DMovto
                            End With
                            ' Keeps running across all nine queries and is stored only when every
                            ' query succeeded.
                            dCheckSum = dCheckSum + dDebMovto + dCredMovto
                        End If
                        sContaOld = sConta
                    End While
                    oRegDados.Close()
                Catch exD As DataException
                    MyOK = False
                    m_Messagem = "Movimentos (D):" & exD.Message
                    oRegDados.Close()
                Catch ex As Exception
                    oRegDados.Close()
                    MyOK = False
                    m_Messagem = "Movimentos (G):" & ex.Message
                End Try
            End If
            ' A failure skips the remaining prefixes. Accounts already added stay in oDados, but
            ' checkSum is not set.
            If Not MyOK Then
                Exit For
            End If
        Next i
        If MyOK Then
            oDados.checkSum = dCheckSum
        End If
        Return MyOK
    End Function

End Class
