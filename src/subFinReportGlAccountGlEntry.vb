''' <summary>
''' Represents one ledger movement as an XML element whose five values are all written as
''' attributes. postingDate is marked with DataType "date", so XmlSerializer writes only the
''' calendar date as yyyy-MM-dd and drops the time. The amounts are Decimal value types, and the
''' class has no matching Specified members, so they are written even when zero. The generator
''' copies debit and credit from the movement row, puts zero in both arc amounts, and stores each
''' instance in subFinReportGlAccount.glEntry.
''' </summary>
<Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class subFinReportGlAccountGlEntry

    Private postingDateField As Date

    Private amountDebitField As Decimal

    Private amountCreditField As Decimal

    Private arcAmountDebitField As Decimal

    Private arcAmountCreditField As Decimal

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="date")> _
    Public Property postingDate() As Date
        Get
            Return Me.postingDateField
        End Get
        Set(ByVal value As Date)
            Me.postingDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property amountDebit() As Decimal
        Get
            Return Me.amountDebitField
        End Get
        Set(ByVal value As Decimal)
            Me.amountDebitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property amountCredit() As Decimal
        Get
            Return Me.amountCreditField
        End Get
        Set(ByVal value As Decimal)
            Me.amountCreditField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property arcAmountDebit() As Decimal
        Get
            Return Me.arcAmountDebitField
        End Get
        Set(ByVal value As Decimal)
            Me.arcAmountDebitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property arcAmountCredit() As Decimal
        Get
            Return Me.arcAmountCreditField
        End Get
        Set(ByVal value As Decimal)
            Me.arcAmountCreditField = value
        End Set
    End Property
End Class
