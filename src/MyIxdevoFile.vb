Imports System.Xml.Serialization
''' <summary>
''' Writes a subFinReport as the consolidation XML. Failures do not throw: WriteXML returns False
''' and leaves the reason in Mensagem.
''' </summary>
Public Class MyIxdevoFile
    Private m_Messagem As String
    Private m_Dados As subFinReport

    Property Mensagem() As String
        Get
            Mensagem = m_Messagem
        End Get
        Set(ByVal value As String)
            m_Messagem = value
        End Set
    End Property
    Property Dados() As subFinReport
        Get
            Dados = m_Dados
        End Get
        Set(ByVal value As subFinReport)
            m_Dados = value
        End Set
    End Property
    ''' <summary>
    ''' Writes Dados to sFile in the shape that the attributes of subFinReport declare.
    ''' </summary>
    Function WriteXML(ByVal sFile As String) As Boolean
        Dim MyOK As Boolean = True
        Dim oSerializer As XmlSerializer
        Try
            oSerializer = New XmlSerializer(GetType(subFinReport))
            Using oStream As New System.IO.StreamWriter(sFile)
                oSerializer.Serialize(oStream, m_Dados)
            End Using
        Catch ex As Exception
            MyOK = False
            m_Messagem = "Gravar ficheiro XML:" & ex.Message
        End Try
        Return MyOK
    End Function
End Class
