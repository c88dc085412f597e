' Maps page-layout graphics to and from XML for XmlSerializer: a shadow drawn with a line symbol,
' and paragraph text, marker, ellipse and circle elements, each bound to the schema namespace set
' on its type. The classes only hold state, with private fields behind public properties whose
' names become unqualified child element names. Optional value-typed members are paired with an
' XmlIgnore'd XxxSpecified flag that the serializer checks before writing and sets on reading, so
' callers must set both. Reference-typed members are left out when null. SymbolShadow derives from
' Shadow, the declared type of the paragraph frame's shadow, so one can sit inside the other.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace NHDHigh_External
    
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Partial Public Class SymbolShadow
        Inherits Shadow
        
        ''' <summary>
        ''' Declared as LineSymbol rather than the broader Symbol used by the element classes below,
        ''' so only a LineSymbol or a type derived from it can describe this shadow. When null, the
        ''' Symbol element is left out of the output.
        ''' </summary>
        Private symbolField As LineSymbol
        
        ''' <summary>
        ''' Short, so the XML text must parse as an integer from -32768 to 32767 or reading fails.
        ''' No Specified flag is declared for it, so a value that was never set is written as 0.
        ''' </summary>
        Private cornerRoundingField As Short
        
        ''' <summary>
        ''' With no Specified flag, a reader cannot tell a missing HorizontalOffset from an explicit
        ''' 0, because both leave 0.0 here. The value is a plain double with no range check, and a
        ''' negative offset is stored as given.
        ''' </summary>
        Private horizontalOffsetField As Double
        
        ''' <summary>
        ''' Set together with HorizontalOffset to place the shadow, and the same rule applies: a
        ''' missing element and a zero give the same value.
        ''' </summary>
        Private verticalOffsetField As Double
        
        ''' <summary>
        ''' The unqualified form names the child element after the property, here Symbol, and writes
        ''' it without a namespace prefix, even though the type itself is in the schema namespace.
        ''' Renaming the property changes the element it reads and writes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As LineSymbol
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property CornerRounding() As Short
            Get
                Return Me.cornerRoundingField
            End Get
            Set
                Me.cornerRoundingField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property HorizontalOffset() As Double
            Get
                Return Me.horizontalOffsetField
            End Get
            Set
                Me.horizontalOffsetField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property VerticalOffset() As Double
            Get
                Return Me.verticalOffsetField
            End Get
            Set
                Me.verticalOffsetField = value
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Partial Public Class ParagraphTextElement
        Inherits GraphicElement
        
        ''' <summary>
        ''' Null leaves the Name element out, but an empty string is still written as an empty
        ''' element, so the two are not interchangeable.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Kept as free text and written as given. Nothing here checks it against the class it
        ''' belongs to.
        ''' </summary>
        Private typeField As String
        
        ''' <summary>
        ''' Holds the value only. Whether it reaches the XML is decided by
        ''' autoTransformFieldSpecified below.
        ''' </summary>
        Private autoTransformField As Boolean
        
        ''' <summary>
        ''' Flag for the pair above. The serializer writes AutoTransform only when this is True, and
        ''' sets it True when it reads an AutoTransform element. For example, setting AutoTransform
        ''' to True while this stays False writes nothing, and a later read gives False.
        ''' </summary>
        Private autoTransformFieldSpecified As Boolean
        
        ''' <summary>
        ''' Double that defaults to 0.0. Reading &lt;ReferenceScale&gt;2500&lt;/ReferenceScale&gt;
        ''' stores 2500 here and sets the flag below. Reading XML without that element leaves 0.0
        ''' and a False flag, which is how a missing scale is told apart from a real zero.
        ''' </summary>
        Private referenceScaleField As Double
        
        Private referenceScaleFieldSpecified As Boolean
        
        ''' <summary>
        ''' A string, so null on its own marks it as absent and no Specified flag is needed.
        ''' </summary>
        Private textField As String
        
        ''' <summary>
        ''' Follows the same optional-value pattern as ReferenceScale: it is written only while
        ''' scaleFieldSpecified is True.
        ''' </summary>
        Private scaleField As Double
        
        Private scaleFieldSpecified As Boolean
        
        ''' <summary>
        ''' Typed as the base Symbol, so any derived symbol can be stored, unlike the
        ''' LineSymbol-only slot in SymbolShadow.
        ''' </summary>
        Private symbolField As Symbol
        
        ''' <summary>
        ''' Geometry that places the text. Null omits the TextGeometry element, and nothing here
        ''' requires one before writing.
        ''' </summary>
        Private textGeometryField As Geometry
        
        ''' <summary>
        ''' A stored False is written only when lockedFieldSpecified is True. Otherwise Locked is
        ''' omitted and reads back as False.
        ''' </summary>
        Private lockedField As Boolean
        
        Private lockedFieldSpecified As Boolean
        
        ''' <summary>
        ''' The border, background and shadow are held as separate references. Each can be null on
        ''' its own, which drops only its own element.
        ''' </summary>
        Private frameBorderField As Border
        
        Private frameBackgroundField As Background
        
        ''' <summary>
        ''' Declared as Shadow, so a SymbolShadow from the top of this file can be assigned here.
        ''' </summary>
        Private frameShadowField As Shadow
        
        ''' <summary>
        ''' Double with no lower bound checked here, so a negative gap is stored and written as is.
        ''' </summary>
        Private columnGapField As Double
        
        Private columnGapFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer with no range check. A count of 0 or a negative count is accepted and written
        ''' once ColumnCountSpecified is True, while text outside the Integer range fails on read.
        ''' </summary>
        Private columnCountField As Integer
        
        Private columnCountFieldSpecified As Boolean
        
        ''' <summary>
        ''' Optional double like ColumnGap, controlled by marginFieldSpecified.
        ''' </summary>
        Private marginField As Double
        
        Private marginFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AutoTransform() As Boolean
            Get
                Return Me.autoTransformField
            End Get
            Set
                ' The setter stores the value and leaves AutoTransformSpecified unchanged. Code
                ' that sets AutoTransform and expects it in the XML must also set that flag to
                ' True.
                Me.autoTransformField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still finds it by its
        ''' name, which is the value property's name plus Specified, so renaming either side breaks
        ''' the pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AutoTransformSpecified() As Boolean
            Get
                Return Me.autoTransformFieldSpecified
            End Get
            Set
                Me.autoTransformFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReferenceScale() As Double
            Get
                Return Me.referenceScaleField
            End Get
            Set
                Me.referenceScaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Clearing this while ReferenceScale holds a number drops the element on the next write
        ''' without resetting the stored number.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReferenceScaleSpecified() As Boolean
            Get
                Return Me.referenceScaleFieldSpecified
            End Get
            Set
                Me.referenceScaleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Scale() As Double
            Get
                Return Me.scaleField
            End Get
            Set
                Me.scaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' For example, Scale = 0.5 with ScaleSpecified True writes &lt;Scale&gt;0.5&lt;/Scale&gt;.
        ''' With the flag False, the 0.5 stays in memory but is not written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ScaleSpecified() As Boolean
            Get
                Return Me.scaleFieldSpecified
            End Get
            Set
                Me.scaleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As Symbol
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TextGeometry() As Geometry
            Get
                Return Me.textGeometryField
            End Get
            Set
                Me.textGeometryField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Locked() As Boolean
            Get
                Return Me.lockedField
            End Get
            Set
                Me.lockedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The only way to write an explicit &lt;Locked&gt;false&lt;/Locked&gt; is to set this to
        ''' True while Locked is False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LockedSpecified() As Boolean
            Get
                Return Me.lockedFieldSpecified
            End Get
            Set
                Me.lockedFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FrameBorder() As Border
            Get
                Return Me.frameBorderField
            End Get
            Set
                Me.frameBorderField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FrameBackground() As Background
            Get
                Return Me.frameBackgroundField
            End Get
            Set
                Me.frameBackgroundField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FrameShadow() As Shadow
            Get
                Return Me.frameShadowField
            End Get
            Set
                Me.frameShadowField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ColumnGap() As Double
            Get
                Return Me.columnGapField
            End Get
            Set
                Me.columnGapField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Check this before trusting ColumnGap, since ColumnGap alone cannot show whether the XML
        ''' carried a gap of 0 or no gap at all.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ColumnGapSpecified() As Boolean
            Get
                Return Me.columnGapFieldSpecified
            End Get
            Set
                Me.columnGapFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ColumnCount() As Integer
            Get
                Return Me.columnCountField
            End Get
            Set
                Me.columnCountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The reader sets this True whenever a ColumnCount element appears, even one holding 0, so
        ''' a count of 0 with this flag True came from the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ColumnCountSpecified() As Boolean
            Get
                Return Me.columnCountFieldSpecified
            End Get
            Set
                Me.columnCountFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Margin() As Double
            Get
                Return Me.marginField
            End Get
            Set
                Me.marginField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last optional pair in the class. Like the others, its flag starts False, so a newly
        ''' built ParagraphTextElement writes no Margin element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MarginSpecified() As Boolean
            Get
                Return Me.marginFieldSpecified
            End Get
            Set
                Me.marginFieldSpecified = value
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Partial Public Class MarkerElement
        Inherits GraphicElement
        
        ''' <summary>
        ''' MarkerElement declares its own private fields for name, type, transform, scale, symbol
        ''' and lock, so editing these members in one element class does not change them in another.
        ''' </summary>
        Private nameField As String
        
        Private typeField As String
        
        Private autoTransformField As Boolean
        
        Private autoTransformFieldSpecified As Boolean
        
        Private referenceScaleField As Double
        
        Private referenceScaleFieldSpecified As Boolean
        
        ''' <summary>
        ''' Uses the base Symbol type, as ParagraphTextElement does. This code does not restrict it
        ''' to marker symbols.
        ''' </summary>
        Private symbolField As Symbol
        
        ''' <summary>
        ''' Point that locates the marker, and null omits the Point element. The class has no frame,
        ''' column or margin members, so such elements in the XML are not mapped onto a marker.
        ''' </summary>
        Private pointField As Point
        
        Private lockedField As Boolean
        
        ''' <summary>
        ''' Flag for Locked. The reader sets it True for any Locked element it meets, including one
        ''' holding false.
        ''' </summary>
        Private lockedFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AutoTransform() As Boolean
            Get
                Return Me.autoTransformField
            End Get
            Set
                ' As in the paragraph element, storing a value here does not set
                ' AutoTransformSpecified.
                Me.autoTransformField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AutoTransformSpecified() As Boolean
            Get
                Return Me.autoTransformFieldSpecified
            End Get
            Set
                Me.autoTransformFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReferenceScale() As Double
            Get
                Return Me.referenceScaleField
            End Get
            Set
                Me.referenceScaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting ReferenceScale alone does not make it appear in the output. This flag must be
        ''' True as well.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReferenceScaleSpecified() As Boolean
            Get
                Return Me.referenceScaleFieldSpecified
            End Get
            Set
                Me.referenceScaleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As Symbol
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Point() As Point
            Get
                Return Me.pointField
            End Get
            Set
                ' Replaces the whole Point reference. Assigning Nothing removes the marker
                ' position from the next write.
                Me.pointField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Locked() As Boolean
            Get
                Return Me.lockedField
            End Get
            Set
                Me.lockedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LockedSpecified() As Boolean
            Get
                Return Me.lockedFieldSpecified
            End Get
            Set
                Me.lockedFieldSpecified = value
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Partial Public Class EllipseElement
        Inherits GraphicElement
        
        ''' <summary>
        ''' Rectangle is declared first here, ahead of Name, unlike in ParagraphTextElement and
        ''' MarkerElement. The bounds are held as a general Geometry, so nothing in this class
        ''' forces the value to be a rectangle.
        ''' </summary>
        Private rectangleField As Geometry
        
        Private lockedField As Boolean
        
        Private lockedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Optional Boolean. The class only stores it and applies no aspect rule to Rectangle
        ''' itself.
        ''' </summary>
        Private fixedAspectRatioField As Boolean
        
        ''' <summary>
        ''' For example, FixedAspectRatio True with this flag False writes no FixedAspectRatio
        ''' element, and a read of that XML gives False.
        ''' </summary>
        Private fixedAspectRatioFieldSpecified As Boolean
        
        Private nameField As String
        
        Private typeField As String
        
        Private autoTransformField As Boolean
        
        Private autoTransformFieldSpecified As Boolean
        
        Private referenceScaleField As Double
        
        Private referenceScaleFieldSpecified As Boolean
        
        ''' <summary>
        ''' A null symbol is left out of the output. Nothing here requires one for the ellipse to be
        ''' written.
        ''' </summary>
        Private symbolField As Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Rectangle() As Geometry
            Get
                Return Me.rectangleField
            End Get
            Set
                ' The setter takes any Geometry without checking its kind or extent.
                Me.rectangleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Locked() As Boolean
            Get
                Return Me.lockedField
            End Get
            Set
                Me.lockedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LockedSpecified() As Boolean
            Get
                Return Me.lockedFieldSpecified
            End Get
            Set
                Me.lockedFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FixedAspectRatio() As Boolean
            Get
                Return Me.fixedAspectRatioField
            End Get
            Set
                Me.fixedAspectRatioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flag for FixedAspectRatio, with the same write and read behaviour as the other Specified
        ''' flags in this file.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FixedAspectRatioSpecified() As Boolean
            Get
                Return Me.fixedAspectRatioFieldSpecified
            End Get
            Set
                Me.fixedAspectRatioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AutoTransform() As Boolean
            Get
                Return Me.autoTransformField
            End Get
            Set
                Me.autoTransformField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AutoTransformSpecified() As Boolean
            Get
                Return Me.autoTransformFieldSpecified
            End Get
            Set
                Me.autoTransformFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReferenceScale() As Double
            Get
                Return Me.referenceScaleField
            End Get
            Set
                Me.referenceScaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Clearing this flag omits ReferenceScale on write even when the stored double is not
        ''' zero.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReferenceScaleSpecified() As Boolean
            Get
                Return Me.referenceScaleFieldSpecified
            End Get
            Set
                Me.referenceScaleFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As Symbol
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Partial Public Class CircleElement
        Inherits GraphicElement
        
        ''' <summary>
        ''' Has the same members and types as EllipseElement but is a separate class. With no
        ''' TypeName given, the XML type name comes from the class name, so the serializer keeps
        ''' circles and ellipses distinct.
        ''' </summary>
        Private rectangleField As Geometry
        
        Private lockedField As Boolean
        
        Private lockedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Nothing here checks Rectangle against FixedAspectRatio or against being a circle.
        ''' Unequal width and height are stored as given.
        ''' </summary>
        Private fixedAspectRatioField As Boolean
        
        Private fixedAspectRatioFieldSpecified As Boolean
        
        Private nameField As String
        
        Private typeField As String
        
        Private autoTransformField As Boolean
        
        Private autoTransformFieldSpecified As Boolean
        
        Private referenceScaleField As Double
        
        Private referenceScaleFieldSpecified As Boolean
        
        Private symbolField As Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Rectangle() As Geometry
            Get
                Return Me.rectangleField
            End Get
            Set
                ' Like the ellipse setter, this accepts any Geometry, including Nothing, which
                ' drops the Rectangle element.
                Me.rectangleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Locked() As Boolean
            Get
                Return Me.lockedField
            End Get
            Set
                Me.lockedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LockedSpecified() As Boolean
            Get
                Return Me.lockedFieldSpecified
            End Get
            Set
                Me.lockedFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property FixedAspectRatio() As Boolean
            Get
                Return Me.fixedAspectRatioField
            End Get
            Set
                Me.fixedAspectRatioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False, so a new CircleElement writes no FixedAspectRatio element until this
        ''' flag is set.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FixedAspectRatioSpecified() As Boolean
            Get
                Return Me.fixedAspectRatioFieldSpecified
            End Get
            Set
                Me.fixedAspectRatioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AutoTransform() As Boolean
            Get
                Return Me.autoTransformField
            End Get
            Set
                Me.autoTransformField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AutoTransformSpecified() As Boolean
            Get
                Return Me.autoTransformFieldSpecified
            End Get
            Set
                Me.autoTransformFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ReferenceScale() As Double
            Get
                Return Me.referenceScaleField
            End Get
            Set
                Me.referenceScaleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A reader sets this True only when ReferenceScale is present. Otherwise ReferenceScale
        ''' stays at 0.0 and means no scale was given.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReferenceScaleSpecified() As Boolean
            Get
                Return Me.referenceScaleFieldSpecified
            End Get
            Set
                Me.referenceScaleFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last member of the circle class. It takes the base Symbol type, and a null value leaves
        ''' the Symbol element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Symbol() As Symbol
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
    End Class
End Namespace
