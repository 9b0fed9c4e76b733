' Describes the pain.008.002.02 direct-debit initiation message as classes for XmlSerializer.
' Document is the root element in the ISO 20022 namespace and holds one CstmrDrctDbtInitn, which
' in turn holds a group header and the list of payment instructions. Serializing a Document writes
' this tree, and deserializing fills it. Both constructors create their children, so a new tree
' can be filled in directly without null checks.
Namespace SEPA

''' <remarks/>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02"),  _
 Global.System.Xml.Serialization.XmlRootAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02", IsNullable:=false)>  _
Public Class Document
    
    Private cstmrDrctDbtInitnField As CustomerDirectDebitInitiationV02
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Created here so callers can set header and payment fields right after New; assigning
        ' Nothing through the property leaves the element out when serialized.
        Me.cstmrDrctDbtInitnField = New CustomerDirectDebitInitiationV02
    End Sub
    
    '''<remarks/>
    Public Property CstmrDrctDbtInitn() As CustomerDirectDebitInitiationV02
        Get
            Return Me.cstmrDrctDbtInitnField
        End Get
        Set
            Me.cstmrDrctDbtInitnField = value
        End Set
    End Property
End Class

'''<remarks/>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")>  _
Public Class CustomerDirectDebitInitiationV02
    
    Private grpHdrField As GroupHeaderSDD
    
    ''' <summary>
    ''' Because of XmlElement("PmtInf") on the property, each item is written as its own repeated
    ''' PmtInf element with no wrapper, and an empty list writes none.
    ''' </summary>
    Private pmtInfField As List(Of PaymentInstructionInformationSDD)
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        Me.grpHdrField = New GroupHeaderSDD
        Me.pmtInfField = New List(Of PaymentInstructionInformationSDD)
    End Sub
    
    '''<remarks/>
    Public Property GrpHdr() As GroupHeaderSDD
        Get
            Return Me.grpHdrField
        End Get
        Set
            Me.grpHdrField = value
        End Set
    End Property
    
    '''<remarks/>
    <Global.System.Xml.Serialization.XmlElementAttribute("PmtInf")>  _
    Public Property PmtInf() As List(Of PaymentInstructionInformationSDD)
        Get
            Return Me.pmtInfField
        End Get
        Set
            Me.pmtInfField = value
        End Set
    End Property
End Class
End Namespace
