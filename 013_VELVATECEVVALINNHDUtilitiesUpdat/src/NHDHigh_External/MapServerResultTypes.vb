Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace NHDHigh_External
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class LineElement
        Inherits GraphicElement
        
        ''' <summary>
        ''' The class name is the XML type name under the ArcGIS 10.8 namespace. Instances sent
        ''' where a GraphicElement is expected are marked with that name, so renaming the class
        ''' changes what goes over the wire. Each property name is also its element name, because no
        ''' element name is given.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Type is a free-form string passed through unchanged. The setter checks nothing, and a
        ''' Nothing value leaves the Type element out, since the element is not marked nillable.
        ''' </summary>
        Private typeField As String
        
        ''' <summary>
        ''' Starts False. A Boolean cannot be Nothing, so whether AutoTransform is present in the
        ''' XML is carried by the separate flag below, not by this field.
        ''' </summary>
        Private autoTransformField As Boolean
        
        ''' <summary>
        ''' XmlSerializer writes AutoTransform only while this is True, and sets it to True on read
        ''' when the element is present. Assigning AutoTransform alone sends nothing. A False
        ''' AutoTransform with this False means the value was absent, not an explicit False.
        ''' </summary>
        Private autoTransformFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written and read in the culture-independent XML number format, so 24000.5 travels as
        ''' "24000.5" even on a machine whose decimal separator is a comma.
        ''' </summary>
        Private referenceScaleField As Double
        
        ''' <summary>
        ''' With ReferenceScale = 24000 and this left False, no ReferenceScale element is written.
        ''' The service then never sees the 24000.
        ''' </summary>
        Private referenceScaleFieldSpecified As Boolean
        
        ''' <summary>
        ''' Symbol and Line are reference types. Nothing leaves the element out, so they need no
        ''' Specified partner, and they stay Nothing when a reply omits them.
        ''' </summary>
        Private symbolField As Symbol
        
        ''' <summary>
        ''' Any subtype of Geometry travels here under its own type name. The declared type only
        ''' fixes the element name.
        ''' </summary>
        Private lineField As Geometry
        
        ''' <summary>
        ''' Defaults to False, which is also the value a reply without a Locked element leaves
        ''' behind.
        ''' </summary>
        Private lockedField As Boolean
        
        ''' <summary>
        ''' Locked and FixedAspectRatio follow the same pairing. Each Boolean reaches the XML only
        ''' when its Specified partner is True.
        ''' </summary>
        Private lockedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Same default and read behaviour as lockedField: an omitted FixedAspectRatio element
        ''' leaves False here and leaves the flag below False.
        ''' </summary>
        Private fixedAspectRatioField As Boolean
        
        ''' <summary>
        ''' The pair is consulted only when the object is written, so this flag may be set before or
        ''' after FixedAspectRatio.
        ''' </summary>
        Private fixedAspectRatioFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                ' Returns whatever the last Set or the deserializer stored. It is Nothing when the
                ' reply omitted Name.
                Return Me.nameField
            End Get
            Set
                ' No trimming or validation happens here. An empty string still produces an empty
                ' Name element, while Nothing produces no element at all.
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Type() As String
            Get
                ' Returns Nothing when the element was absent and an empty string for an empty
                ' Type element, so a test for Nothing alone misses the empty case.
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AutoTransform() As Boolean
            Get
                Return Me.autoTransformField
            End Get
            Set
                ' Setting the value and setting AutoTransformSpecified are separate calls that may
                ' come in either order. Only their state when the serializer writes counts.
                Me.autoTransformField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AutoTransformSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag itself off the wire. XmlSerializer finds it by the
                ' name pattern "property name plus Specified", so renaming either property breaks
                ' the pairing without any compile error.
                Return Me.autoTransformFieldSpecified
            End Get
            Set
                ' An instance reused across calls keeps a True set earlier. Set it back to False
                ' to stop sending AutoTransform.
                Me.autoTransformFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReferenceScale() As Double
            Get
                ' A field that was never set and a missing element both give 0. Only
                ' ReferenceScaleSpecified separates the two cases.
                Return Me.referenceScaleField
            End Get
            Set
                ' Any Double is accepted, including negative values and NaN. Each is written as it
                ' stands once ReferenceScaleSpecified is True.
                Me.referenceScaleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReferenceScaleSpecified() As Boolean
            Get
                ' Paired with ReferenceScale through the same name pattern as
                ' AutoTransformSpecified, so renaming either property silently unpairs them.
                Return Me.referenceScaleFieldSpecified
            End Get
            Set
                Me.referenceScaleFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As Symbol
            Get
                ' Returns Nothing when the reply omitted Symbol, so check it before reading its
                ' members.
                Return Me.symbolField
            End Get
            Set
                ' Assigning Nothing drops the Symbol element from the next request.
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Line() As Geometry
            Get
                ' Declared as Geometry, so code that needs a particular shape must test the
                ' runtime type with TypeOf ... Is before casting. A direct cast to the wrong
                ' subtype throws InvalidCastException.
                Return Me.lineField
            End Get
            Set
                ' The runtime type of the assigned object decides the xsi:type that is written.
                ' Assigning a subtype the serializer does not know makes serialization throw
                ' InvalidOperationException.
                Me.lineField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Locked() As Boolean
            Get
                ' Returns False both for an explicit False and for an omitted element.
                ' LockedSpecified decides which of the two it is.
                Return Me.lockedField
            End Get
            Set
                Me.lockedField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LockedSpecified() As Boolean
            Get
                ' XmlSerializer reaches this flag through the Locked-plus-Specified name pattern,
                ' as with the other pairs in this class.
                Return Me.lockedFieldSpecified
            End Get
            Set
                Me.lockedFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FixedAspectRatio() As Boolean
            Get
                Return Me.fixedAspectRatioField
            End Get
            Set
                ' FixedAspectRatio and Locked are stored apart. Nothing here ties one to the
                ' other.
                Me.fixedAspectRatioField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FixedAspectRatioSpecified() As Boolean
            Get
                ' Reads True after deserializing a reply that contained FixedAspectRatio, even
                ' when that element's value was False.
                Return Me.fixedAspectRatioFieldSpecified
            End Get
            Set
                Me.fixedAspectRatioFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapImage
        
        ''' <summary>
        ''' base64Binary turns every 3 bytes into 4 characters. A 30,000-byte image becomes 40,000
        ''' characters of XML text, and it is held in memory whole on both ends. ImageData and
        ''' ImageURL are separate elements, and either stays Nothing when the reply leaves it out.
        ''' </summary>
        Private imageDataField() As Byte
        
        ''' <summary>
        ''' Nothing when the reply omitted ImageURL. A reply may fill ImageData, ImageURL, both or
        ''' neither, and nothing in this class requires exactly one.
        ''' </summary>
        Private imageURLField As String
        
        ''' <summary>
        ''' Omitted while Nothing and read back as Nothing when absent, so check it before reading
        ''' any bounds.
        ''' </summary>
        Private extentField As Envelope
        
        ''' <summary>
        ''' The list is wrapped in a VisibleLayerIDs element with one child named Int per id. For
        ''' example, {0, 3} is written as
        ''' &lt;VisibleLayerIDs&gt;&lt;Int&gt;0&lt;/Int&gt;&lt;Int&gt;3&lt;/Int&gt;&lt;/VisibleLayerIDs&gt;.
        ''' The array stays Nothing when the wrapper is absent.
        ''' </summary>
        Private visibleLayerIDsField() As Integer
        
        ''' <summary>
        ''' MapScale, ImageHeight, ImageWidth and ImageDPI have no Specified partner. They are
        ''' always written, and a reply that lacks them leaves 0, so check for 0 before using them
        ''' as divisors or sizes.
        ''' </summary>
        Private mapScaleField As Double
        
        ''' <summary>
        ''' Pixel height as an Integer. It is 0 after a reply that lacks the element, and a negative
        ''' number is stored unchecked.
        ''' </summary>
        Private imageHeightField As Integer
        
        ''' <summary>
        ''' Together with the height this gives the aspect ratio: width 800 and height 600 give 800
        ''' / 600 ≈ 1.33. In Visual Basic, / on two Integers yields a Double, so a height of 0 gives
        ''' Infinity rather than an exception, while \ would throw DivideByZeroException.
        ''' </summary>
        Private imageWidthField As Integer
        
        ''' <summary>
        ''' Dots per inch, so ImageWidth / ImageDPI gives inches: 800 pixels at 96 is about 8.33. A
        ''' DPI of 0 from a reply without the element turns that result into Infinity.
        ''' </summary>
        Private imageDPIField As Double
        
        ''' <summary>
        ''' This ImageType is plain text. ImageDescription.ImageType uses the same element name but
        ''' holds the ImageType class, so the two cannot be copied into each other.
        ''' </summary>
        Private imageTypeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property ImageData() As Byte()
            Get
                ' The getter returns the stored array itself, not a copy. Changing its bytes
                ' changes this object's data and what is sent next.
                Return Me.imageDataField
            End Get
            Set
                ' Assigning Nothing omits ImageData on write. A zero-length array is still
                ' written, as an empty element.
                Me.imageDataField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageURL() As String
            Get
                ' Check for Nothing before use. An empty ImageURL element reads back as an empty
                ' string, not as Nothing.
                Return Me.imageURLField
            End Get
            Set
                Me.imageURLField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Extent() As Envelope
            Get
                Return Me.extentField
            End Get
            Set
                Me.extentField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property VisibleLayerIDs() As Integer()
            Get
                ' Nothing means no wrapper element came back. An empty wrapper reads as a
                ' zero-length array, so test for Nothing and for Length = 0 separately.
                Return Me.visibleLayerIDsField
            End Get
            Set
                ' Assigning Nothing drops the wrapper from the XML. Assigning a zero-length array
                ' writes an empty VisibleLayerIDs element instead.
                Me.visibleLayerIDsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property MapScale() As Double
            Get
                Return Me.mapScaleField
            End Get
            Set
                Me.mapScaleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageHeight() As Integer
            Get
                Return Me.imageHeightField
            End Get
            Set
                ' An Integer, so a reply value beyond Integer range makes the read fail rather
                ' than being clipped.
                Me.imageHeightField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageWidth() As Integer
            Get
                Return Me.imageWidthField
            End Get
            Set
                Me.imageWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageDPI() As Double
            Get
                Return Me.imageDPIField
            End Get
            Set
                ' Any Double is stored. A fractional DPI such as 72.5 is carried unchanged in the
                ' XML number format.
                Me.imageDPIField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageType() As String
            Get
                ' Holds free text exactly as the reply sent it. Nothing here maps it to the image
                ' format enum, so comparisons against it are plain string comparisons.
                Return Me.imageTypeField
            End Get
            Set
                Me.imageTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ImageDisplay
        
        ''' <summary>
        ''' Height, width and DPI are always written, and unset ones go out as 0. TransparentColor
        ''' is left out while Nothing.
        ''' </summary>
        Private imageHeightField As Integer
        
        ''' <summary>
        ''' Width and height together give the pixel count: 400 by 300 is 120,000. Multiplying two
        ''' large Integers can exceed Integer.MaxValue, since 50,000 by 50,000 is 2.5 billion.
        ''' </summary>
        Private imageWidthField As Integer
        
        ''' <summary>
        ''' A Double, so a fractional value such as 96.5 travels unchanged in culture-independent
        ''' number format.
        ''' </summary>
        Private imageDPIField As Double
        
        Private transparentColorField As Color
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageHeight() As Integer
            Get
                Return Me.imageHeightField
            End Get
            Set
                ' Unchecked, so a negative or 0 height is stored and sent as given.
                Me.imageHeightField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageWidth() As Integer
            Get
                Return Me.imageWidthField
            End Get
            Set
                Me.imageWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageDPI() As Double
            Get
                Return Me.imageDPIField
            End Get
            Set
                Me.imageDPIField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TransparentColor() As Color
            Get
                Return Me.transparentColorField
            End Get
            Set
                Me.transparentColorField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ImageType
        
        ''' <summary>
        ''' An enum field with no Specified partner, so it is always written, as an enum name rather
        ''' than a number. An unset field holds 0, which XmlSerializer can write only if the enum
        ''' defines a member with that value.
        ''' </summary>
        Private imageFormatField As esriImageFormat
        
        ''' <summary>
        ''' Same rule as imageFormatField. A reply element whose text matches no member makes
        ''' deserialization fail instead of storing an unknown value.
        ''' </summary>
        Private imageReturnTypeField As esriImageReturnType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageFormat() As esriImageFormat
            Get
                Return Me.imageFormatField
            End Get
            Set
                ' A number cast to the enum type is accepted here without a check. A value that
                ' matches no defined member can make serialization throw later.
                Me.imageFormatField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageReturnType() As esriImageReturnType
            Get
                Return Me.imageReturnTypeField
            End Get
            Set
                Me.imageReturnTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ImageDescription
        
        ''' <summary>
        ''' Nothing leaves the ImageType element out entirely. That differs from sending an
        ''' ImageType whose two enum fields sit at their zero values.
        ''' </summary>
        Private imageTypeField As ImageType
        
        ''' <summary>
        ''' Independent of imageTypeField: either child may be set without the other, and only the
        ''' serializer checks each one for Nothing.
        ''' </summary>
        Private imageDisplayField As ImageDisplay
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageType() As ImageType
            Get
                ' Returns the held ImageType instance, so changing its fields through the result
                ' changes this description.
                Return Me.imageTypeField
            End Get
            Set
                Me.imageTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageDisplay() As ImageDisplay
            Get
                ' Returns the held ImageDisplay, so size changes made through it apply to this
                ' description directly.
                Return Me.imageDisplayField
            End Get
            Set
                Me.imageDisplayField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class SubtypeInfo
        
        ''' <summary>
        ''' SubtypeCode is always written and reads as 0 when absent, so 0 alone does not prove a
        ''' subtype with code 0 came back.
        ''' </summary>
        Private subtypeCodeField As Integer
        
        ''' <summary>
        ''' Nothing when the element is absent and an empty string when it is present but empty.
        ''' Both cases need handling before the name is displayed.
        ''' </summary>
        Private subtypeNameField As String
        
        ''' <summary>
        ''' The item elements take the FieldDomainInfo type name, because no item name is given. The
        ''' array stays Nothing when the wrapper element is absent.
        ''' </summary>
        Private fieldDomainInfosField() As FieldDomainInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property SubtypeCode() As Integer
            Get
                Return Me.subtypeCodeField
            End Get
            Set
                Me.subtypeCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property SubtypeName() As String
            Get
                Return Me.subtypeNameField
            End Get
            Set
                Me.subtypeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property FieldDomainInfos() As FieldDomainInfo()
            Get
                ' Returns the stored array. An empty FieldDomainInfos element yields a zero-length
                ' array rather than Nothing.
                Return Me.fieldDomainInfosField
            End Get
            Set
                Me.fieldDomainInfosField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapTableSubtypeInfo
        
        ''' <summary>
        ''' TableID has no Specified partner, so a missing element reads as 0 and cannot be told
        ''' apart from table 0.
        ''' </summary>
        Private tableIDField As Integer
        
        ''' <summary>
        ''' Kept as sent. Nothing here checks the name against the SubtypeInfos entries.
        ''' </summary>
        Private subtypeFieldNameField As String
        
        ''' <summary>
        ''' Nothing when the reply has no SubtypeInfos element. Guard before looping.
        ''' </summary>
        Private subtypeInfosField() As SubtypeInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TableID() As Integer
            Get
                Return Me.tableIDField
            End Get
            Set
                Me.tableIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property SubtypeFieldName() As String
            Get
                Return Me.subtypeFieldNameField
            End Get
            Set
                Me.subtypeFieldNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property SubtypeInfos() As SubtypeInfo()
            Get
                ' Each entry is a SubtypeInfo whose own FieldDomainInfos may also be Nothing, so
                ' nested loops need a check at both levels.
                Return Me.subtypeInfosField
            End Get
            Set
                Me.subtypeInfosField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerLegendGroup
        
        ''' <summary>
        ''' Stored and written as given. A group can have a Heading and no classes, or classes and
        ''' no Heading.
        ''' </summary>
        Private headingField As String
        
        ''' <summary>
        ''' Each legend class is written as a MapServerLegendClass child of LegendClasses. The array
        ''' stays Nothing when the wrapper is absent.
        ''' </summary>
        Private legendClassesField() As MapServerLegendClass
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Heading() As String
            Get
                Return Me.headingField
            End Get
            Set
                Me.headingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property LegendClasses() As MapServerLegendClass()
            Get
                ' A group whose LegendClasses holds 3 items is written as one wrapper with 3
                ' MapServerLegendClass children in array order. On read, the array order follows
                ' the XML.
                Return Me.legendClassesField
            End Get
            Set
                Me.legendClassesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerLegendClass
        
        ''' <summary>
        ''' Label and Description are separate strings, and each is Nothing when its element is
        ''' absent.
        ''' </summary>
        Private labelField As String
        
        Private descriptionField As String
        
        ''' <summary>
        ''' The symbol swatch is a full ImageResult, with its own base64 data or URL and size.
        ''' </summary>
        Private symbolImageField As ImageResult
        
        ''' <summary>
        ''' Belongs to this legend class and is a separate property from
        ''' ImageDisplay.TransparentColor. Assigning one does not assign the other.
        ''' </summary>
        Private transparentColorField As Color
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Label() As String
            Get
                Return Me.labelField
            End Get
            Set
                Me.labelField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property SymbolImage() As ImageResult
            Get
                ' Returns Nothing when the class has no swatch. Otherwise its ImageData and
                ' ImageURL still each need their own Nothing check.
                Return Me.symbolImageField
            End Get
            Set
                Me.symbolImageField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TransparentColor() As Color
            Get
                Return Me.transparentColorField
            End Get
            Set
                Me.transparentColorField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ImageResult
        
        ''' <summary>
        ''' Same image payload as MapImage without extent, scale or layer list. The base64 size
        ''' growth of 4 characters per 3 bytes applies here too.
        ''' </summary>
        Private imageDataField() As Byte
        
        ''' <summary>
        ''' As in MapImage, ImageURL and ImageData do not exclude each other, so test each one for
        ''' Nothing.
        ''' </summary>
        Private imageURLField As String
        
        ''' <summary>
        ''' Pixel height with no Specified flag, so it reads as 0 when the element is missing.
        ''' </summary>
        Private imageHeightField As Integer
        
        ''' <summary>
        ''' Width and height give the swatch's pixel size. A 20 by 20 swatch at 96 DPI spans 20 /
        ''' 96, about 0.21 inch, per side.
        ''' </summary>
        Private imageWidthField As Integer
        
        Private imageDPIField As Double
        
        ''' <summary>
        ''' A string, unlike ImageDescription.ImageType, so compare it as text.
        ''' </summary>
        Private imageTypeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property ImageData() As Byte()
            Get
                ' The stored array itself is returned, so altering its bytes alters this result.
                Return Me.imageDataField
            End Get
            Set
                ' Assigning Nothing omits the element. The bytes are held raw in memory and are
                ' base64-encoded only when the object is serialized.
                Me.imageDataField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageURL() As String
            Get
                Return Me.imageURLField
            End Get
            Set
                Me.imageURLField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageHeight() As Integer
            Get
                Return Me.imageHeightField
            End Get
            Set
                Me.imageHeightField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageWidth() As Integer
            Get
                Return Me.imageWidthField
            End Get
            Set
                Me.imageWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageDPI() As Double
            Get
                Return Me.imageDPIField
            End Get
            Set
                Me.imageDPIField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ImageType() As String
            Get
                Return Me.imageTypeField
            End Get
            Set
                Me.imageTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerRow
        
        ''' <summary>
        ''' Name as text, or Nothing when the reply has no Name element.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Nothing when the reply omits Properties, so check it before reading.
        ''' </summary>
        Private propertiesField As PropertySet
        
        ''' <summary>
        ''' Relationship items are written as MapServerRelationship elements inside a Relationships
        ''' wrapper. Nothing when absent.
        ''' </summary>
        Private relationshipsField() As MapServerRelationship
        
        ''' <summary>
        ''' Integer feature id. Whether it means anything depends on featureIDFieldSpecified below.
        ''' </summary>
        Private featureIDField As Integer
        
        ''' <summary>
        ''' While this is False, FeatureID is neither written nor trusted. A FeatureID of 0 with
        ''' this False means no id came back, not feature 0.
        ''' </summary>
        Private featureIDFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property Relationships() As MapServerRelationship()
            Get
                ' Nothing when the Relationships wrapper is absent, and a zero-length array when
                ' it is present but empty.
                Return Me.relationshipsField
            End Get
            Set
                Me.relationshipsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FeatureID() As Integer
            Get
                Return Me.featureIDField
            End Get
            Set
                ' For a row built locally, setting FeatureID to 7 sends nothing until
                ' FeatureIDSpecified is also set to True.
                Me.featureIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FeatureIDSpecified() As Boolean
            Get
                ' The serializer finds this flag through the FeatureID-plus-Specified name
                ' pattern, so renaming either property breaks the pairing.
                Return Me.featureIDFieldSpecified
            End Get
            Set
                Me.featureIDFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerIdentifyResult
        
        ''' <summary>
        ''' LayerID has no Specified partner. It is written as 0 when unset and read as 0 when
        ''' missing, the same as a real layer 0.
        ''' </summary>
        Private layerIDField As Integer
        
        Private nameField As String
        
        ''' <summary>
        ''' Nothing when the identify reply leaves out Properties.
        ''' </summary>
        Private propertiesField As PropertySet
        
        ''' <summary>
        ''' The runtime subtype decides the geometry kind, so test it with TypeOf before casting.
        ''' </summary>
        Private shapeField As Geometry
        
        ''' <summary>
        ''' Nothing when the identify reply carries no related rows.
        ''' </summary>
        Private relationshipsField() As MapServerRelationship
        
        ''' <summary>
        ''' Kept as the raw text of the element. The serializer decodes XML entities on read, so
        ''' "&amp;lt;b&amp;gt;" in the XML arrives here as "&lt;b&gt;".
        ''' </summary>
        Private hTMLPopupField As String
        
        Private featureIDField As Integer
        
        ''' <summary>
        ''' The FeatureID pairing works as in MapServerRow. Read FeatureIDSpecified before using
        ''' FeatureID.
        ''' </summary>
        Private featureIDFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property LayerID() As Integer
            Get
                Return Me.layerIDField
            End Get
            Set
                Me.layerIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                ' Name as returned with the result, or Nothing if absent.
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Shape() As Geometry
            Get
                Return Me.shapeField
            End Get
            Set
                ' Assigning Nothing omits Shape. Assigning a Geometry subtype the serializer does
                ' not know makes writing fail.
                Me.shapeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property Relationships() As MapServerRelationship()
            Get
                ' A missing wrapper gives Nothing and an empty one gives a zero-length array, so
                ' loops need both checks.
                Return Me.relationshipsField
            End Get
            Set
                Me.relationshipsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property HTMLPopup() As String
            Get
                Return Me.hTMLPopupField
            End Get
            Set
                Me.hTMLPopupField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FeatureID() As Integer
            Get
                Return Me.featureIDField
            End Get
            Set
                Me.featureIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FeatureIDSpecified() As Boolean
            Get
                Return Me.featureIDFieldSpecified
            End Get
            Set
                ' When building a result locally, set this True along with FeatureID, or the id is
                ' dropped on write.
                Me.featureIDFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerFindResult
        
        ''' <summary>
        ''' Held as text, so a numeric match must be parsed by the caller, for example "42" with
        ''' Integer.Parse.
        ''' </summary>
        Private valueField As String
        
        ''' <summary>
        ''' Always written. 0 stands both for layer 0 and for a missing element.
        ''' </summary>
        Private layerIDField As Integer
        
        ''' <summary>
        ''' Unlike the identify and row results, this FeatureID has no Specified partner. It is
        ''' always written, and a reply without it reads as 0.
        ''' </summary>
        Private featureIDField As Integer
        
        ''' <summary>
        ''' Names the field the match was found in, or is Nothing when absent.
        ''' </summary>
        Private fieldNameField As String
        
        ''' <summary>
        ''' Nothing when absent. When present, its runtime subtype decides the geometry kind.
        ''' </summary>
        Private shapeField As Geometry
        
        Private propertiesField As PropertySet
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' The lowercase value is the setter's implicit parameter. Because Visual Basic
                ' ignores case, it hides this Value property inside the setter, so the line
                ' assigns the incoming argument.
                Me.valueField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property LayerID() As Integer
            Get
                Return Me.layerIDField
            End Get
            Set
                Me.layerIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FeatureID() As Integer
            Get
                ' Because 0 is ambiguous here, code that keys find results by FeatureID can merge
                ' a missing id with feature 0.
                Return Me.featureIDField
            End Get
            Set
                ' Setting 0 cannot be told apart on the wire from leaving the field unset.
                Me.featureIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FieldName() As String
            Get
                Return Me.fieldNameField
            End Get
            Set
                Me.fieldNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Shape() As Geometry
            Get
                Return Me.shapeField
            End Get
            Set
                Me.shapeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                ' Assigning Nothing omits the Properties element from the written XML.
                Me.propertiesField = value
            End Set
        End Property
    End Class
    
End Namespace
