' Holds the display settings shared by the raster renderers and lets XmlSerializer choose the
' concrete renderer. The XmlInclude list names RasterClassifyRenderer, RasterStretchRenderer,
' RasterRGBRenderer and RasterUniqueValueRenderer, so a RasterRenderer-typed member is written
' with an xsi:type naming the subclass and read back as that subclass. Because the class is
' MustInherit, reading needs that xsi:type to pick a type to construct. These elements are written
' before those of the subclass.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace NHDHigh_External
    '''<remarks/>
    <Serializable(), _
     XmlInclude(GetType(RasterClassifyRenderer)), XmlInclude(GetType(RasterStretchRenderer)), _
     XmlInclude(GetType(RasterRGBRenderer)), XmlInclude(GetType(RasterUniqueValueRenderer)), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public MustInherit Class RasterRenderer

        ''' <summary>
        ''' Paired with indexedFieldSpecified. Indexed is written only when that flag is True.
        ''' </summary>
        Private indexedField As Boolean

        Private indexedFieldSpecified As Boolean

        ''' <summary>
        ''' Has its own Specified flag, so a brightness of 0 can be written by setting
        ''' BrightnessSpecified True. Leaving the flag False omits the element.
        ''' </summary>
        Private brightnessField As Integer

        Private brightnessFieldSpecified As Boolean

        ''' <summary>
        ''' Same pattern as Brightness, and stored without any range check.
        ''' </summary>
        Private contrastField As Integer

        Private contrastFieldSpecified As Boolean

        ''' <summary>
        ''' A free-form string with no check against allowed names. Nothing omits the element.
        ''' </summary>
        Private resamplingTypeField As String

        ''' <summary>
        ''' No Specified flag. Whether it is written depends only on the value being Nothing or not.
        ''' </summary>
        Private noDataColorField As Color

        ''' <summary>
        ''' Written as Double children in a NoDataValue wrapper, so an array of {0, 255} gives two
        ''' Double elements. Nothing writes no wrapper.
        ''' </summary>
        Private noDataValueField As Double()

        ''' <summary>
        ''' Nothing here ties AlphaBandIndex to UseAlphaBand. Each has its own Specified flag and
        ''' must be set on its own to be written.
        ''' </summary>
        Private alphaBandIndexField As Integer

        Private alphaBandIndexFieldSpecified As Boolean

        Private useAlphaBandField As Boolean

        Private useAlphaBandFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Indexed() As Boolean
            Get
                Return Me.indexedField
            End Get
            Set
                Me.indexedField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IndexedSpecified() As Boolean
            Get
                Return Me.indexedFieldSpecified
            End Get
            Set
                Me.indexedFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Brightness() As Integer
            Get
                Return Me.brightnessField
            End Get
            Set
                Me.brightnessField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BrightnessSpecified() As Boolean
            Get
                Return Me.brightnessFieldSpecified
            End Get
            Set
                Me.brightnessFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Contrast() As Integer
            Get
                Return Me.contrastField
            End Get
            Set
                Me.contrastField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ContrastSpecified() As Boolean
            Get
                Return Me.contrastFieldSpecified
            End Get
            Set
                Me.contrastFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ResamplingType() As String
            Get
                Return Me.resamplingTypeField
            End Get
            Set
                Me.resamplingTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property NoDataColor() As Color
            Get
                Return Me.noDataColorField
            End Get
            Set
                Me.noDataColorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlArrayItemAttribute("Double", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property NoDataValue() As Double()
            Get
                ' Returns the stored array itself rather than a copy, so edits through it change
                ' this renderer's data.
                Return Me.noDataValueField
            End Get
            Set
                Me.noDataValueField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property AlphaBandIndex() As Integer
            Get
                Return Me.alphaBandIndexField
            End Get
            Set
                Me.alphaBandIndexField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AlphaBandIndexSpecified() As Boolean
            Get
                Return Me.alphaBandIndexFieldSpecified
            End Get
            Set
                Me.alphaBandIndexFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property UseAlphaBand() As Boolean
            Get
                Return Me.useAlphaBandField
            End Get
            Set
                Me.useAlphaBandField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UseAlphaBandSpecified() As Boolean
            Get
                Return Me.useAlphaBandFieldSpecified
            End Get
            Set
                Me.useAlphaBandFieldSpecified = value
            End Set
        End Property

    End Class
End Namespace
