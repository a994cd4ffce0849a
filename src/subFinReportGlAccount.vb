''' <summary>
''' Serialises as one ledger account element, with the account code and translation method written
''' as XML attributes. Its entries are written as repeated glEntry child elements with no wrapping
''' element. XmlElementAttribute on an array gives that layout, and a Nothing array writes no
''' entries. The generator grows glEntry by one per movement and sets translationMethod to 0.
''' </summary>
<Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class subFinReportGlAccount

    Private glEntryField() As subFinReportGlAccountGlEntry

    Private noField As String

    Private translationMethodField As Byte

    <System.Xml.Serialization.XmlElementAttribute("glEntry")> _
    Public Property glEntry() As subFinReportGlAccountGlEntry()
        Get
            Return Me.glEntryField
        End Get
        Set(ByVal value As subFinReportGlAccountGlEntry())
            Me.glEntryField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property no() As String
        Get
            Return Me.noField
        End Get
        Set(ByVal value As String)
            Me.noField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property translationMethod() As Byte
        Get
            Return Me.translationMethodField
        End Get
        Set(ByVal value As Byte)
            Me.translationMethodField = value
        End Set
    End Property
End Class
