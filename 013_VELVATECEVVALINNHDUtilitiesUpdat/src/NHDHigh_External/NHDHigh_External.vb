' Maps a symbol-and-color XML schema onto .NET objects that XmlSerializer can read and write. Each
' property only stores and returns a private field, with no checks or conversions. Polymorphism
' comes from the abstract bases MarkerSymbol, LineSymbol, FillSymbol and Color: each one's
' XmlInclude attributes register its concrete subclasses. A property typed as a base is therefore
' written with an xsi:type attribute naming the real subclass, and read back into that subclass.
' Symbols own colors and FillSymbol owns a LineSymbol outline, so the serializer walks a nested
' tree top down. Child elements are unqualified, so only the type names carry the schema
' namespace.
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization

Namespace NHDHigh_External

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CartographicMarkerSymbol)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureMarkerSymbol)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CharacterMarkerSymbol)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleMarkerSymbol))>
    Public MustInherit Class MarkerSymbol
        Inherits Symbol

        ''' <summary>
        ''' Angle is a plain double with no range check or normalisation. Whatever the caller sets
        ''' is written unchanged, and any text XmlConvert can parse as a double is accepted on read.
        ''' </summary>
        Private angleField As Double

        ''' <summary>
        ''' Typed as the abstract Color, so the serializer writes an xsi:type such as RgbColor and
        ''' rebuilds that subclass on read. A Nothing here leaves the element out on write, and a
        ''' missing element leaves it Nothing on read.
        ''' </summary>
        Private colorField As Color

        ''' <summary>
        ''' Size, XOffset and YOffset have no ...Specified companion, and neither does Angle. Each
        ''' is therefore always written, zero included, and stays 0 when its element is absent from
        ''' the input.
        ''' </summary>
        Private sizeField As Double

        Private xOffsetField As Double

        Private yOffsetField As Double

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Angle() As Double
            Get
                ' No ElementName is given, so the property name is the XML tag. Renaming Angle
                ' would change the element read and written, and older files would no longer fill
                ' it.
                Return Me.angleField
            End Get
            Set(ByVal value As Double)
                Me.angleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Color() As Color
            Get
                Return Me.colorField
            End Get
            Set(ByVal value As Color)
                Me.colorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Size() As Double
            Get
                ' These base-class elements are written before any subclass's own elements, in
                ' declaration order. Moving a property reorders the output.
                Return Me.sizeField
            End Get
            Set(ByVal value As Double)
                Me.sizeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property XOffset() As Double
            Get
                Return Me.xOffsetField
            End Get
            Set(ByVal value As Double)
                Me.xOffsetField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property YOffset() As Double
            Get
                Return Me.yOffsetField
            End Get
            Set(ByVal value As Double)
                Me.yOffsetField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HsvColor)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HlsColor)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CmykColor)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RgbColor)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GrayColor))>
    Public MustInherit Class Color

        ''' <summary>
        ''' UseWindowsDithering is paired with UseWindowsDitheringSpecified by the serializer's
        ''' XxxSpecified naming convention: the value element is emitted only while that flag is
        ''' True. For example, a new RgbColor with UseWindowsDithering = True but the flag left
        ''' False writes no UseWindowsDithering element at all.
        ''' </summary>
        Private useWindowsDitheringField As Boolean

        ''' <summary>
        ''' On read the serializer sets this flag to True when the element is present. Callers can
        ''' then tell a stored False from an element that never appeared.
        ''' </summary>
        Private useWindowsDitheringFieldSpecified As Boolean

        ''' <summary>
        ''' As a Byte, alpha ranges over 0 to 255. XML text outside that range, such as 300, makes
        ''' deserialization throw rather than being clipped.
        ''' </summary>
        Private alphaValueField As Byte

        ''' <summary>
        ''' Works like the dithering flag: while this is False, AlphaValue is omitted whether it
        ''' holds 0 or 255, so callers setting alpha must also set AlphaValueSpecified to True.
        ''' </summary>
        Private alphaValueFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property UseWindowsDithering() As Boolean
            Get
                Return Me.useWindowsDitheringField
            End Get
            Set(ByVal value As Boolean)
                Me.useWindowsDitheringField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property UseWindowsDitheringSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. It only decides whether the
                ' UseWindowsDithering element is emitted.
                Return Me.useWindowsDitheringFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.useWindowsDitheringFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property AlphaValue() As Byte
            Get
                Return Me.alphaValueField
            End Get
            Set(ByVal value As Byte)
                Me.alphaValueField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property AlphaValueSpecified() As Boolean
            Get
                Return Me.alphaValueFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.alphaValueFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class HsvColor
        Inherits Color

        ''' <summary>
        ''' Hue is a Short, unlike the Byte saturation and value. It can hold numbers above 255 or
        ''' below zero, and nothing here wraps or clamps it.
        ''' </summary>
        Private hueField As Short

        ''' <summary>
        ''' Saturation and Value are Bytes limited to 0 to 255. Larger numbers in the XML throw on
        ''' read.
        ''' </summary>
        Private saturationField As Byte

        Private valueField As Byte

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Hue() As Short
            Get
                ' When an HsvColor is written, its Hue, Saturation and Value elements follow the
                ' inherited UseWindowsDithering and AlphaValue ones, which appear only if flagged.
                Return Me.hueField
            End Get
            Set(ByVal value As Short)
                Me.hueField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Saturation() As Byte
            Get
                Return Me.saturationField
            End Get
            Set(ByVal value As Byte)
                Me.saturationField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Value() As Byte
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Byte)
                ' VB names are case-insensitive, so inside this setter the name value resolves to
                ' the parameter, the nearer scope, not to the Value property. Me.valueField keeps
                ' the field access unambiguous.
                Me.valueField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class HlsColor
        Inherits Color

        ''' <summary>
        ''' Elements are written in declaration order: Hue, Lightness, Saturation. HsvColor writes
        ''' Hue, Saturation, Value, so the two share element names but not positions.
        ''' </summary>
        Private hueField As Short

        Private lightnessField As Byte

        Private saturationField As Byte

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Hue() As Short
            Get
                Return Me.hueField
            End Get
            Set(ByVal value As Short)
                ' The stored Short is returned as set. A negative hue survives a write-and-read
                ' round trip unchanged.
                Me.hueField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Lightness() As Byte
            Get
                Return Me.lightnessField
            End Get
            Set(ByVal value As Byte)
                Me.lightnessField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Saturation() As Byte
            Get
                Return Me.saturationField
            End Get
            Set(ByVal value As Byte)
                Me.saturationField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class CmykColor
        Inherits Color

        ''' <summary>
        ''' The four ink components are independent bytes, each 0 to 255. No rule ties them
        ''' together, so any combination, such as all four at 255, is stored and written as given.
        ''' </summary>
        Private cyanField As Byte

        Private magentaField As Byte

        Private yellowField As Byte

        Private blackField As Byte

        ''' <summary>
        ''' Overprint and IsSpot are plain Booleans with no Specified companion, so both are always
        ''' written, False included.
        ''' </summary>
        Private overprintField As Boolean

        Private isSpotField As Boolean

        ''' <summary>
        ''' A Nothing SpotDescription produces no element, and a missing element reads back as
        ''' Nothing.
        ''' </summary>
        Private spotDescriptionField As String

        ''' <summary>
        ''' SpotPercent, SpotDescription and IsSpot are stored independently. Setting IsSpot to
        ''' False does not clear the other two, so they are written regardless of the flag.
        ''' </summary>
        Private spotPercentField As Short

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Cyan() As Byte
            Get
                Return Me.cyanField
            End Get
            Set(ByVal value As Byte)
                Me.cyanField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Magenta() As Byte
            Get
                Return Me.magentaField
            End Get
            Set(ByVal value As Byte)
                Me.magentaField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Yellow() As Byte
            Get
                Return Me.yellowField
            End Get
            Set(ByVal value As Byte)
                Me.yellowField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Black() As Byte
            Get
                Return Me.blackField
            End Get
            Set(ByVal value As Byte)
                Me.blackField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Overprint() As Boolean
            Get
                Return Me.overprintField
            End Get
            Set(ByVal value As Boolean)
                Me.overprintField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property IsSpot() As Boolean
            Get
                Return Me.isSpotField
            End Get
            Set(ByVal value As Boolean)
                Me.isSpotField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property SpotDescription() As String
            Get
                Return Me.spotDescriptionField
            End Get
            Set(ByVal value As String)
                Me.spotDescriptionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property SpotPercent() As Short
            Get
                Return Me.spotPercentField
            End Get
            Set(ByVal value As Short)
                Me.spotPercentField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class RgbColor
        Inherits Color

        ''' <summary>
        ''' Red, Green and Blue are each 0 to 255, with no Specified flags. Pure black still writes
        ''' three elements holding 0, and pure red writes 255, 0, 0 in that order.
        ''' </summary>
        Private redField As Byte

        Private greenField As Byte

        Private blueField As Byte

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Red() As Byte
            Get
                Return Me.redField
            End Get
            Set(ByVal value As Byte)
                Me.redField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Green() As Byte
            Get
                Return Me.greenField
            End Get
            Set(ByVal value As Byte)
                Me.greenField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Blue() As Byte
            Get
                ' Blue is written last among the three components, after the inherited color
                ' elements.
                Return Me.blueField
            End Get
            Set(ByVal value As Byte)
                Me.blueField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class GrayColor
        Inherits Color

        ''' <summary>
        ''' A single byte carries the whole level, 0 to 255, written as one GrayLevel element after
        ''' the inherited ones.
        ''' </summary>
        Private grayLevelField As Byte

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property GrayLevel() As Byte
            Get
                Return Me.grayLevelField
            End Get
            Set(ByVal value As Byte)
                Me.grayLevelField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class SimpleMarkerSymbol
        Inherits MarkerSymbol

        ''' <summary>
        ''' Outline is independent of OutlineSize and OutlineColor. Setting it to False does not
        ''' clear them, and OutlineSize is still written because it has no Specified flag.
        ''' </summary>
        Private outlineField As Boolean

        Private outlineSizeField As Double

        ''' <summary>
        ''' Like the base Color, OutlineColor is declared abstract, so it is written with xsi:type
        ''' and restored as the concrete subclass. Nothing omits it.
        ''' </summary>
        Private outlineColorField As Color

        ''' <summary>
        ''' The enum is written as its member name. An element whose text matches no member makes
        ''' deserialization throw instead of falling back to a default.
        ''' </summary>
        Private styleField As esriSimpleMarkerStyle

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Outline() As Boolean
            Get
                Return Me.outlineField
            End Get
            Set(ByVal value As Boolean)
                Me.outlineField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property OutlineSize() As Double
            Get
                Return Me.outlineSizeField
            End Get
            Set(ByVal value As Double)
                Me.outlineSizeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property OutlineColor() As Color
            Get
                Return Me.outlineColorField
            End Get
            Set(ByVal value As Color)
                Me.outlineColorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Style() As esriSimpleMarkerStyle
            Get
                ' Style comes after the inherited MarkerSymbol elements and the three outline
                ' elements, following declaration order.
                Return Me.styleField
            End Get
            Set(ByVal value As esriSimpleMarkerStyle)
                Me.styleField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleLineSymbol))>
    Public MustInherit Class LineSymbol
        Inherits Symbol

        ''' <summary>
        ''' LineSymbol declares its own Color field, separate from the same-named properties on
        ''' MarkerSymbol and FillSymbol. The three share nothing beyond the Color type.
        ''' </summary>
        Private colorField As Color

        ''' <summary>
        ''' Width is an unchecked double with no Specified flag, so it is written even when 0.
        ''' </summary>
        Private widthField As Double

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Color() As Color
            Get
                ' Returned as stored. A Nothing color here reads back as Nothing rather than as a
                ' default color object.
                Return Me.colorField
            End Get
            Set(ByVal value As Color)
                Me.colorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Width() As Double
            Get
                Return Me.widthField
            End Get
            Set(ByVal value As Double)
                Me.widthField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class SimpleLineSymbol
        Inherits LineSymbol

        ''' <summary>
        ''' An enum serialized by member name, as for SimpleMarkerSymbol's Style. Unknown names in
        ''' the XML throw on read.
        ''' </summary>
        Private styleField As esriSimpleLineStyle

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Style() As esriSimpleLineStyle
            Get
                Return Me.styleField
            End Get
            Set(ByVal value As esriSimpleLineStyle)
                Me.styleField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XMLBinaryFillSymbol)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureFillSymbol)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleFillSymbol))>
    Public MustInherit Class FillSymbol
        Inherits Symbol

        ''' <summary>
        ''' The fill color follows the same abstract-Color rules: an xsi:type naming the subclass on
        ''' write, and omission when Nothing.
        ''' </summary>
        Private colorField As Color

        ''' <summary>
        ''' The outline is typed as abstract LineSymbol, so the nested element carries an xsi:type.
        ''' LineSymbol's own XmlInclude registers SimpleLineSymbol, which is what lets that subclass
        ''' appear here.
        ''' </summary>
        Private outlineField As LineSymbol

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Color() As Color
            Get
                Return Me.colorField
            End Get
            Set(ByVal value As Color)
                Me.colorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Outline() As LineSymbol
            Get
                ' Callers get the same LineSymbol instance that was stored. The getter makes no
                ' copy, so changes to its Color or Width show through this fill symbol.
                Return Me.outlineField
            End Get
            Set(ByVal value As LineSymbol)
                Me.outlineField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class XMLBinaryFillSymbol
        Inherits FillSymbol

        ''' <summary>
        ''' Data nests a further element whose content follows XMLPersistedObject's own mapping.
        ''' When Data is Nothing, the element is left out, while the inherited Color and Outline are
        ''' still handled as usual.
        ''' </summary>
        Private dataField As XMLPersistedObject

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Data() As XMLPersistedObject
            Get
                Return Me.dataField
            End Get
            Set(ByVal value As XMLPersistedObject)
                ' Stored as given, so a fill built in code carries whatever object the caller
                ' assigns until it is serialized.
                Me.dataField = value
            End Set
        End Property
    End Class

End Namespace
