Imports System.Xml.Serialization

' Die Typen der Nachricht pain.008.002.02 (SEPA-Lastschrift), die Banking.toSEPAXML füllt, in der
' Form der xsd-Ausgabe wie Document.vb: Eigenschaftsname = Elementname, Reihenfolge = Schema-
' Reihenfolge, jede Klasse und jede Aufzählung im Namensraum der Nachricht.
Namespace SEPA

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class GroupHeaderSDD
    '''<remarks/>
    Public Property MsgId As String
    '''<remarks/>
    Public Property CreDtTm As Date
    '''<remarks/>
    Public Property NbOfTxs As String
    '''<remarks/>
    Public Property CtrlSum As Decimal
    '''<remarks/>
    <XmlIgnore()> Public Property CtrlSumSpecified As Boolean
    '''<remarks/>
    Public Property InitgPty As PartyIdentificationSEPA1
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PartyIdentificationSEPA1
    '''<remarks/>
    Public Property Nm As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PaymentInstructionInformationSDD
    '''<remarks/>
    Public Property PmtInfId As String
    '''<remarks/>
    Public Property PmtMtd As PaymentMethod2Code
    '''<remarks/>
    Public Property PmtTpInf As PaymentTypeInformationSDD
    '''<remarks/>
    <XmlElement(DataType:="date")> Public Property ReqdColltnDt As Date
    '''<remarks/>
    Public Property Cdtr As PartyIdentificationSEPA5
    '''<remarks/>
    Public Property CdtrAcct As CashAccountSEPA1
    '''<remarks/>
    Public Property CdtrAgt As BranchAndFinancialInstitutionIdentificationSEPA1
    '''<remarks/>
    Public Property ChrgBr As ChargeBearerTypeSEPACode
    '''<remarks/>
    <XmlIgnore()> Public Property ChrgBrSpecified As Boolean
    '''<remarks/>
    Public Property CdtrSchmeId As PartyIdentificationSEPA3
    '''<remarks/>
    <XmlElement("DrctDbtTxInf")> Public Property DrctDbtTxInf As New List(Of DirectDebitTransactionInformationSDD)
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PaymentTypeInformationSDD
    '''<remarks/>
    Public Property SvcLvl As ServiceLevelSEPA
    '''<remarks/>
    Public Property LclInstrm As LocalInstrumentSEPA
    '''<remarks/>
    Public Property SeqTp As SequenceType1Code
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class ServiceLevelSEPA
    '''<remarks/>
    Public Property Cd As ServiceLevelSEPACode
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class LocalInstrumentSEPA
    '''<remarks/>
    Public Property Cd As LocalInstrumentSEPACode
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PartyIdentificationSEPA5
    '''<remarks/>
    Public Property Nm As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PartyIdentificationSEPA2
    '''<remarks/>
    Public Property Nm As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class CashAccountSEPA1
    '''<remarks/>
    Public Property Id As AccountIdentificationSEPA
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class CashAccountSEPA2
    '''<remarks/>
    Public Property Id As AccountIdentificationSEPA
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class AccountIdentificationSEPA
    '''<remarks/>
    Public Property IBAN As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class BranchAndFinancialInstitutionIdentificationSEPA1
    '''<remarks/>
    Public Property FinInstnId As FinancialInstitutionIdentificationSEPA1
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class FinancialInstitutionIdentificationSEPA1
    '''<remarks/>
    Public Property BIC As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PartyIdentificationSEPA3
    '''<remarks/>
    Public Property Id As PartySEPA2
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PartySEPA2
    '''<remarks/>
    Public Property PrvtId As PersonIdentificationSEPA2
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PersonIdentificationSEPA2
    '''<remarks/>
    Public Property Othr As RestrictedPersonIdentificationSEPA
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class RestrictedPersonIdentificationSEPA
    '''<remarks/>
    Public Property Id As String
    '''<remarks/>
    Public Property SchmeNm As RestrictedPersonIdentificationSchemeNameSEPA
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class RestrictedPersonIdentificationSchemeNameSEPA
    '''<remarks/>
    Public Property Prtry As IdentificationSchemeNameSEPA
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class DirectDebitTransactionInformationSDD
    '''<remarks/>
    Public Property PmtId As PaymentIdentificationSEPA
    '''<remarks/>
    Public Property InstdAmt As ActiveOrHistoricCurrencyAndAmountSEPA
    '''<remarks/>
    Public Property DrctDbtTx As DirectDebitTransactionSDD
    '''<remarks/>
    Public Property DbtrAgt As BranchAndFinancialInstitutionIdentificationSEPA1
    '''<remarks/>
    Public Property Dbtr As PartyIdentificationSEPA2
    '''<remarks/>
    Public Property DbtrAcct As CashAccountSEPA2
    '''<remarks/>
    Public Property RmtInf As RemittanceInformationSEPA1Choice
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class PaymentIdentificationSEPA
    '''<remarks/>
    Public Property EndToEndId As String
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class ActiveOrHistoricCurrencyAndAmountSEPA
    '''<remarks/>
    <XmlAttribute()> Public Property Ccy As ActiveOrHistoricCurrencyCodeEUR
    '''<remarks/>
    <XmlText()> Public Property Value As Decimal
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class DirectDebitTransactionSDD
    '''<remarks/>
    Public Property MndtRltdInf As MandateRelatedInformationSDD
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class MandateRelatedInformationSDD
    '''<remarks/>
    Public Property MndtId As String
    '''<remarks/>
    <XmlElement(DataType:="date")> Public Property DtOfSgntr As Date
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Class RemittanceInformationSEPA1Choice
    '''<remarks/>
    <XmlElement("Ustrd", GetType(String))> Public Property Item As Object
End Class

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum SequenceType1Code
    ''' <summary>
    ''' XmlSerializer writes an enum value as its member name, so these names are the exact codes
    ''' that appear in SeqTp. As the first member, FRST has value 0 and is what SeqTp holds when it
    ''' is never assigned. Reordering the members would change that default.
    ''' </summary>
    FRST
    ''' <summary>
    ''' RCUR is the only other code SeqTp can produce. A value with no matching member, such as a
    ''' cast integer 2, makes XmlSerializer throw when the message is written.
    ''' </summary>
    RCUR
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum PaymentMethod2Code
    ''' <summary>
    ''' With DD as the single member, PmtMtd is always written as DD, whether it is set explicitly
    ''' or left at its default of 0.
    ''' </summary>
    DD
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum ServiceLevelSEPACode
    ''' <summary>
    ''' ServiceLevelSEPA.Cd serializes as the text SEPA. The same text appears under Prtry from
    ''' IdentificationSchemeNameSEPA, but the two enums are separate types, and a value of one
    ''' cannot be assigned to a property of the other without a conversion.
    ''' </summary>
    SEPA
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum LocalInstrumentSEPACode
    ''' <summary>
    ''' With a single member, the Cd of any LocalInstrumentSEPA object is always written as CORE.
    ''' The LclInstrm element is left out only when that property is Nothing, because XmlSerializer
    ''' skips null reference properties that are not marked nullable.
    ''' </summary>
    CORE
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum ChargeBearerTypeSEPACode
    ''' <summary>
    ''' ChrgBr is written as SLEV only when ChrgBrSpecified is True. XmlSerializer pairs a property
    ''' X with a Boolean XSpecified and omits X when the flag is False, and the XmlIgnore on
    ''' ChrgBrSpecified keeps the flag itself out of the XML. CtrlSum and CtrlSumSpecified in the
    ''' group header follow the same pattern.
    ''' </summary>
    SLEV
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum ActiveOrHistoricCurrencyCodeEUR
    ''' <summary>
    ''' Because Ccy is an XmlAttribute and Value is XmlText, an amount is written as one InstdAmt
    ''' element carrying Ccy="EUR", with the decimal as its text. For example, Value 12.5 yields
    ''' element text 12.5. With this single member, every amount carries EUR, even when Ccy is never
    ''' set.
    ''' </summary>
    EUR
End Enum

'''<remarks/>
<Serializable(), XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>
Public Enum IdentificationSchemeNameSEPA
    ''' <summary>
    ''' Prtry under SchmeNm is always written as SEPA. As with the other single-member enums here,
    ''' the default value 0 already equals this member, so a freshly created
    ''' RestrictedPersonIdentificationSchemeNameSEPA serializes correctly without an explicit
    ''' assignment. Adding a member before it would change that default.
    ''' </summary>
    SEPA
End Enum
End Namespace
