' Defines plain data classes that XmlSerializer maps to and from unqualified child elements in the
' ArcGIS 10.8 schema namespace: a two-endpoint color ramp, a unique-values classification, an
' abstract scale bar with two concrete bar styles, a map server legend patch, and its Patch base
' type. Each property only reads or writes one private backing field, so all behavior comes from
' the serialization attributes. Optional value-typed members are paired with an XmlIgnore'd
' XxxSpecified flag, which decides on write whether the element appears and is set on read when it
' does. XmlInclude lets base-typed members carry subclasses through xsi:type.
Imports System.Xml.Serialization

Namespace NHDHigh_External


    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public Class AlgorithmicColorRamp
        Inherits ColorRamp

        ''' <summary>
        ''' Written as an unqualified Algorithm element after whatever the ColorRamp base
        ''' contributes, because XmlSerializer writes base-class members before derived ones;
        ''' Nothing leaves the element out.
        ''' </summary>
        Private algorithmField As String

        ''' <summary>
        ''' FromColor and ToColor are the two ramp endpoints and are written in declaration order,
        ''' FromColor first. No Specified flag accompanies either one, so whether each appears
        ''' depends only on the value held.
        ''' </summary>
        Private fromColorField As HsvColor

        Private toColorField As HsvColor

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Algorithm() As String
            Get
                ' No default or validation is applied, so a ramp read from XML without an
                ' Algorithm element returns Nothing here.
                Return Me.algorithmField
            End Get
            Set(value As String)
                ' The text is stored as given. Nothing checks it against any list of algorithm
                ' names.
                Me.algorithmField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property FromColor() As HsvColor
            Get
                Return Me.fromColorField
            End Get
            Set(value As HsvColor)
                Me.fromColorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ToColor() As HsvColor
            Get
                Return Me.toColorField
            End Get
            Set(value As HsvColor)
                Me.toColorField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public Class UniqueValuesDef
        Inherits DataClassificationDef

        ''' <summary>
        ''' Declared as Symbol, with no XmlElement type mappings on the property, so a derived
        ''' symbol can be written here only if the serializer already knows that subtype.
        ''' </summary>
        Private baseSymbolField As Symbol

        ''' <summary>
        ''' Serialized as a Fields wrapper element with one String child per entry. For example,
        ''' {"A","B"} becomes
        ''' &lt;Fields&gt;&lt;String&gt;A&lt;/String&gt;&lt;String&gt;B&lt;/String&gt;&lt;/Fields&gt;.
        ''' A Nothing array omits the wrapper entirely, while an empty array writes an empty Fields
        ''' element.
        ''' </summary>
        Private fieldsField() As String

        ''' <summary>
        ''' Kept as a separate string. Nothing here checks that it is non-empty or that it relates
        ''' to the entries in Fields.
        ''' </summary>
        Private fieldDelimiterField As String

        ''' <summary>
        ''' Typed as the ColorRamp base, so assigning an AlgorithmicColorRamp is written with an
        ''' xsi:type attribute, provided the serializer knows that subtype.
        ''' </summary>
        Private colorRampField As ColorRamp

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property BaseSymbol() As Symbol
            Get
                Return Me.baseSymbolField
            End Get
            Set(value As Symbol)
                Me.baseSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.Xml.Serialization.XmlArrayItemAttribute("String", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property Fields() As String()
            Get
                ' Returns the array instance itself rather than a copy, so edits a caller makes to
                ' its elements change this definition's state.
                Return Me.fieldsField
            End Get
            Set(value As String())
                ' Keeps the caller's array reference. Later changes to that array by the caller
                ' show up in what gets serialized.
                Me.fieldsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property FieldDelimiter() As String
            Get
                Return Me.fieldDelimiterField
            End Get
            Set(value As String)
                Me.fieldDelimiterField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ColorRamp() As ColorRamp
            Get
                Return Me.colorRampField
            End Get
            Set(value As ColorRamp)
                Me.colorRampField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingleDivisionScaleBar)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AlternatingScaleBar))> _
    Public MustInherit Class ScaleBar

        ''' <summary>
        ''' Value types cannot be Nothing, so each optional numeric or enum member of ScaleBar is
        ''' paired with a Boolean flag. Because the class is MustInherit, XML for a scale bar must
        ''' name SingleDivisionScaleBar or AlternatingScaleBar through xsi:type.
        ''' </summary>
        Private barHeightField As Double

        ''' <summary>
        ''' Defaults to False. Setting BarHeight = 10 while this flag stays False writes no
        ''' BarHeight element, and reading that XML back yields 0.
        ''' </summary>
        Private barHeightFieldSpecified As Boolean

        ''' <summary>
        ''' Written only while DivisionSpecified is True. A value of 0 with the flag set is written
        ''' as an explicit 0, which is distinct from an absent element.
        ''' </summary>
        Private divisionField As Double

        ''' <summary>
        ''' The deserializer sets this flag to True when it finds a Division element, and leaves it
        ''' False when the element is absent.
        ''' </summary>
        Private divisionFieldSpecified As Boolean

        ''' <summary>
        ''' Held as Short, so XML text outside -32768..32767, or text that is not an integer, makes
        ''' deserialization throw instead of clamping.
        ''' </summary>
        Private divisionsField As Short

        Private divisionsFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same Short range and Specified-flag rule as Divisions. A negative count is
        ''' not rejected here.
        ''' </summary>
        Private divisionsBeforeZeroField As Short

        Private divisionsBeforeZeroFieldSpecified As Boolean

        ''' <summary>
        ''' A Short with the same range and flag rule as Divisions; nothing relates it to Divisions.
        ''' </summary>
        Private subdivisionsField As Short

        Private subdivisionsFieldSpecified As Boolean

        ''' <summary>
        ''' The enum is written as its member name. Assigning a numeric value that esriUnits does
        ''' not define makes serialization throw, and unknown text in the XML makes deserialization
        ''' throw.
        ''' </summary>
        Private unitsField As esriUnits

        Private unitsFieldSpecified As Boolean

        ''' <summary>
        ''' A reference type with no Specified flag, so Nothing omits the element, while an empty
        ''' string is written as an empty element.
        ''' </summary>
        Private unitLabelField As String

        ''' <summary>
        ''' Enum member names are written only while UnitLabelPositionSpecified is True.
        ''' </summary>
        Private unitLabelPositionField As esriScaleBarPos

        Private unitLabelPositionFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same Specified rule as BarHeight; a gap of 0 is written only when the flag
        ''' is set.
        ''' </summary>
        Private unitLabelGapField As Double

        Private unitLabelGapFieldSpecified As Boolean

        ''' <summary>
        ''' Omitted from the output when Nothing. It is kept separate from LabelSymbol, so the unit
        ''' label and the division labels can carry different text symbols.
        ''' </summary>
        Private unitLabelSymbolField As TextSymbol

        ''' <summary>
        ''' esriScaleBarFrequency is also the type of MarkFrequency in both subclasses. Here it is
        ''' written only while LabelFrequencySpecified is True.
        ''' </summary>
        Private labelFrequencyField As esriScaleBarFrequency

        Private labelFrequencyFieldSpecified As Boolean

        ''' <summary>
        ''' Uses esriVertPosEnum, the same enum the subclasses use for MarkPosition. Undefined
        ''' numeric values throw on write.
        ''' </summary>
        Private labelPositionField As esriVertPosEnum

        Private labelPositionFieldSpecified As Boolean

        ''' <summary>
        ''' Paired with LabelGapSpecified in the same way as UnitLabelGap.
        ''' </summary>
        Private labelGapField As Double

        Private labelGapFieldSpecified As Boolean

        ''' <summary>
        ''' Omitted when Nothing; no default text symbol is substituted.
        ''' </summary>
        Private labelSymbolField As TextSymbol

        ''' <summary>
        ''' A reference with no Specified flag, so Nothing omits the element.
        ''' </summary>
        Private numberFormatField As NumericFormat

        ''' <summary>
        ''' ResizeHint is the last ScaleBar member, so in the output its element precedes every
        ''' element added by the subclasses.
        ''' </summary>
        Private resizeHintField As esriScaleBarResizeHint

        Private resizeHintFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property BarHeight() As Double
            Get
                Return Me.barHeightField
            End Get
            Set(value As Double)
                ' Setting the height does not touch BarHeightSpecified. A caller must set both, or
                ' the new height is dropped on write.
                Me.barHeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BarHeightSpecified() As Boolean
            Get
                Return Me.barHeightFieldSpecified
            End Get
            Set(value As Boolean)
                ' Clearing this flag after a read drops BarHeight from the next write, even though
                ' the numeric value stays in the field.
                Me.barHeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Division() As Double
            Get
                Return Me.divisionField
            End Get
            Set(value As Double)
                Me.divisionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DivisionSpecified() As Boolean
            Get
                Return Me.divisionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.divisionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Divisions() As Short
            Get
                Return Me.divisionsField
            End Get
            Set(value As Short)
                ' Stores any Short, including 0 or negative values. No range check is made against
                ' DivisionsBeforeZero or Subdivisions.
                Me.divisionsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DivisionsSpecified() As Boolean
            Get
                Return Me.divisionsFieldSpecified
            End Get
            Set(value As Boolean)
                Me.divisionsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DivisionsBeforeZero() As Short
            Get
                Return Me.divisionsBeforeZeroField
            End Get
            Set(value As Short)
                Me.divisionsBeforeZeroField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DivisionsBeforeZeroSpecified() As Boolean
            Get
                Return Me.divisionsBeforeZeroFieldSpecified
            End Get
            Set(value As Boolean)
                Me.divisionsBeforeZeroFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Subdivisions() As Short
            Get
                Return Me.subdivisionsField
            End Get
            Set(value As Short)
                Me.subdivisionsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SubdivisionsSpecified() As Boolean
            Get
                Return Me.subdivisionsFieldSpecified
            End Get
            Set(value As Boolean)
                Me.subdivisionsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Units() As esriUnits
            Get
                Return Me.unitsField
            End Get
            Set(value As esriUnits)
                ' Assigning an undefined esriUnits value succeeds here and only fails later, when
                ' the object is serialized.
                Me.unitsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UnitsSpecified() As Boolean
            Get
                Return Me.unitsFieldSpecified
            End Get
            Set(value As Boolean)
                ' Only this flag decides whether Units is written. Setting Units to its zero value
                ' with the flag True still writes the element.
                Me.unitsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property UnitLabel() As String
            Get
                Return Me.unitLabelField
            End Get
            Set(value As String)
                ' The label text is stored without trimming or any check for an empty string.
                Me.unitLabelField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property UnitLabelPosition() As esriScaleBarPos
            Get
                Return Me.unitLabelPositionField
            End Get
            Set(value As esriScaleBarPos)
                Me.unitLabelPositionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UnitLabelPositionSpecified() As Boolean
            Get
                Return Me.unitLabelPositionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.unitLabelPositionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property UnitLabelGap() As Double
            Get
                Return Me.unitLabelGapField
            End Get
            Set(value As Double)
                Me.unitLabelGapField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UnitLabelGapSpecified() As Boolean
            Get
                Return Me.unitLabelGapFieldSpecified
            End Get
            Set(value As Boolean)
                Me.unitLabelGapFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property UnitLabelSymbol() As TextSymbol
            Get
                Return Me.unitLabelSymbolField
            End Get
            Set(value As TextSymbol)
                Me.unitLabelSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LabelFrequency() As esriScaleBarFrequency
            Get
                Return Me.labelFrequencyField
            End Get
            Set(value As esriScaleBarFrequency)
                Me.labelFrequencyField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LabelFrequencySpecified() As Boolean
            Get
                Return Me.labelFrequencyFieldSpecified
            End Get
            Set(value As Boolean)
                ' Without this flag set to True, a LabelFrequency value assigned in code does not
                ' reach the XML.
                Me.labelFrequencyFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LabelPosition() As esriVertPosEnum
            Get
                Return Me.labelPositionField
            End Get
            Set(value As esriVertPosEnum)
                Me.labelPositionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LabelPositionSpecified() As Boolean
            Get
                Return Me.labelPositionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.labelPositionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LabelGap() As Double
            Get
                Return Me.labelGapField
            End Get
            Set(value As Double)
                Me.labelGapField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LabelGapSpecified() As Boolean
            Get
                Return Me.labelGapFieldSpecified
            End Get
            Set(value As Boolean)
                Me.labelGapFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LabelSymbol() As TextSymbol
            Get
                Return Me.labelSymbolField
            End Get
            Set(value As TextSymbol)
                Me.labelSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property NumberFormat() As NumericFormat
            Get
                Return Me.numberFormatField
            End Get
            Set(value As NumericFormat)
                Me.numberFormatField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ResizeHint() As esriScaleBarResizeHint
            Get
                Return Me.resizeHintField
            End Get
            Set(value As esriScaleBarResizeHint)
                ' Like the other enum setters, this one accepts any numeric value; validity is
                ' checked only during serialization.
                Me.resizeHintField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ResizeHintSpecified() As Boolean
            Get
                Return Me.resizeHintFieldSpecified
            End Get
            Set(value As Boolean)
                Me.resizeHintFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public Class SingleDivisionScaleBar
        Inherits ScaleBar

        ''' <summary>
        ''' Subclass elements are written after all ScaleBar elements, so FillSymbol follows
        ''' ResizeHint in the output. It is omitted when Nothing.
        ''' </summary>
        Private fillSymbolField As FillSymbol

        ''' <summary>
        ''' Division and subdivision marks have separate line symbols, and either can be Nothing
        ''' independently of the other.
        ''' </summary>
        Private divisionMarkSymbolField As LineSymbol

        Private subdivisionMarkSymbolField As LineSymbol

        ''' <summary>
        ''' Written only while DivisionMarkHeightSpecified is True. For example, a height of 5 with
        ''' the flag False produces no element, and reading back gives 0.
        ''' </summary>
        Private divisionMarkHeightField As Double

        ''' <summary>
        ''' Set to True by the deserializer when a DivisionMarkHeight element is present.
        ''' </summary>
        Private divisionMarkHeightFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same flag rule as DivisionMarkHeight. No ordering between the two heights is
        ''' enforced.
        ''' </summary>
        Private subdivisionMarkHeightField As Double

        Private subdivisionMarkHeightFieldSpecified As Boolean

        ''' <summary>
        ''' Uses the same enum as ScaleBar.LabelPosition, but it is stored and flagged independently
        ''' of it.
        ''' </summary>
        Private markPositionField As esriVertPosEnum

        Private markPositionFieldSpecified As Boolean

        ''' <summary>
        ''' Uses the same enum and Specified pattern as ScaleBar.LabelFrequency, kept in a separate
        ''' field.
        ''' </summary>
        Private markFrequencyField As esriScaleBarFrequency

        Private markFrequencyFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property FillSymbol() As FillSymbol
            Get
                Return Me.fillSymbolField
            End Get
            Set(value As FillSymbol)
                Me.fillSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DivisionMarkSymbol() As LineSymbol
            Get
                Return Me.divisionMarkSymbolField
            End Get
            Set(value As LineSymbol)
                Me.divisionMarkSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property SubdivisionMarkSymbol() As LineSymbol
            Get
                Return Me.subdivisionMarkSymbolField
            End Get
            Set(value As LineSymbol)
                Me.subdivisionMarkSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DivisionMarkHeight() As Double
            Get
                Return Me.divisionMarkHeightField
            End Get
            Set(value As Double)
                ' The setter leaves DivisionMarkHeightSpecified unchanged. Set that flag too, or
                ' this height is dropped on write.
                Me.divisionMarkHeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DivisionMarkHeightSpecified() As Boolean
            Get
                Return Me.divisionMarkHeightFieldSpecified
            End Get
            Set(value As Boolean)
                Me.divisionMarkHeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property SubdivisionMarkHeight() As Double
            Get
                Return Me.subdivisionMarkHeightField
            End Get
            Set(value As Double)
                Me.subdivisionMarkHeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SubdivisionMarkHeightSpecified() As Boolean
            Get
                Return Me.subdivisionMarkHeightFieldSpecified
            End Get
            Set(value As Boolean)
                Me.subdivisionMarkHeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property MarkPosition() As esriVertPosEnum
            Get
                Return Me.markPositionField
            End Get
            Set(value As esriVertPosEnum)
                Me.markPositionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MarkPositionSpecified() As Boolean
            Get
                Return Me.markPositionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.markPositionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property MarkFrequency() As esriScaleBarFrequency
            Get
                Return Me.markFrequencyField
            End Get
            Set(value As esriScaleBarFrequency)
                ' As with other enum setters, an undefined value is accepted here and only fails
                ' during serialization.
                Me.markFrequencyField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MarkFrequencySpecified() As Boolean
            Get
                Return Me.markFrequencyFieldSpecified
            End Get
            Set(value As Boolean)
                Me.markFrequencyFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public Class AlternatingScaleBar
        Inherits ScaleBar

        ''' <summary>
        ''' Holds two independent fill symbols in place of the single FillSymbol of
        ''' SingleDivisionScaleBar. Neither is required, and each is omitted when Nothing.
        ''' </summary>
        Private fillSymbol1Field As FillSymbol

        ''' <summary>
        ''' No check ties FillSymbol2 to FillSymbol1; either one can be set without the other.
        ''' </summary>
        Private fillSymbol2Field As FillSymbol

        ''' <summary>
        ''' The members from here down repeat those of SingleDivisionScaleBar with the same flag
        ''' rules, but as separate fields. A change to one class is not reflected in the other.
        ''' </summary>
        Private divisionMarkSymbolField As LineSymbol

        Private subdivisionMarkSymbolField As LineSymbol

        ''' <summary>
        ''' Written only when DivisionMarkHeightSpecified is True, the same as in
        ''' SingleDivisionScaleBar.
        ''' </summary>
        Private divisionMarkHeightField As Double

        Private divisionMarkHeightFieldSpecified As Boolean

        ''' <summary>
        ''' Paired with SubdivisionMarkHeightSpecified, which defaults to False.
        ''' </summary>
        Private subdivisionMarkHeightField As Double

        Private subdivisionMarkHeightFieldSpecified As Boolean

        ''' <summary>
        ''' esriVertPosEnum is written by member name, and undefined values throw on write.
        ''' </summary>
        Private markPositionField As esriVertPosEnum

        Private markPositionFieldSpecified As Boolean

        ''' <summary>
        ''' Serialized only while MarkFrequencySpecified is True.
        ''' </summary>
        Private markFrequencyField As esriScaleBarFrequency

        Private markFrequencyFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property FillSymbol1() As FillSymbol
            Get
                Return Me.fillSymbol1Field
            End Get
            Set(value As FillSymbol)
                Me.fillSymbol1Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property FillSymbol2() As FillSymbol
            Get
                Return Me.fillSymbol2Field
            End Get
            Set(value As FillSymbol)
                Me.fillSymbol2Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DivisionMarkSymbol() As LineSymbol
            Get
                Return Me.divisionMarkSymbolField
            End Get
            Set(value As LineSymbol)
                Me.divisionMarkSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property SubdivisionMarkSymbol() As LineSymbol
            Get
                Return Me.subdivisionMarkSymbolField
            End Get
            Set(value As LineSymbol)
                Me.subdivisionMarkSymbolField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DivisionMarkHeight() As Double
            Get
                Return Me.divisionMarkHeightField
            End Get
            Set(value As Double)
                ' Storing a height here does not mark it as specified.
                Me.divisionMarkHeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DivisionMarkHeightSpecified() As Boolean
            Get
                Return Me.divisionMarkHeightFieldSpecified
            End Get
            Set(value As Boolean)
                Me.divisionMarkHeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property SubdivisionMarkHeight() As Double
            Get
                Return Me.subdivisionMarkHeightField
            End Get
            Set(value As Double)
                Me.subdivisionMarkHeightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SubdivisionMarkHeightSpecified() As Boolean
            Get
                Return Me.subdivisionMarkHeightFieldSpecified
            End Get
            Set(value As Boolean)
                Me.subdivisionMarkHeightFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property MarkPosition() As esriVertPosEnum
            Get
                Return Me.markPositionField
            End Get
            Set(value As esriVertPosEnum)
                Me.markPositionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MarkPositionSpecified() As Boolean
            Get
                Return Me.markPositionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.markPositionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property MarkFrequency() As esriScaleBarFrequency
            Get
                Return Me.markFrequencyField
            End Get
            Set(value As esriScaleBarFrequency)
                ' Accepts any enum value; validity is checked only during serialization.
                Me.markFrequencyField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MarkFrequencySpecified() As Boolean
            Get
                Return Me.markFrequencyFieldSpecified
            End Get
            Set(value As Boolean)
                ' Clearing this flag omits MarkFrequency from the output while keeping the value
                ' in memory.
                Me.markFrequencyFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public Class MapServerLegendPatch

        ''' <summary>
        ''' MapServerLegendPatch has no Specified flags, so Width, Height and ImageDPI are always
        ''' written. A new instance writes &lt;Width&gt;0&lt;/Width&gt;,
        ''' &lt;Height&gt;0&lt;/Height&gt; and &lt;ImageDPI&gt;0&lt;/ImageDPI&gt;.
        ''' </summary>
        Private widthField As Double

        Private heightField As Double

        ''' <summary>
        ''' Stored as a Double with no range check, so 0 or negative values are written as given.
        ''' </summary>
        Private imageDPIField As Double

        ''' <summary>
        ''' Typed as exactly LinePatch, a subclass that Patch includes. It is written without
        ''' xsi:type unless a further-derived instance is assigned.
        ''' </summary>
        Private linePatchField As LinePatch

        ''' <summary>
        ''' Held beside LinePatch rather than in its place, so both, either or neither can be
        ''' present.
        ''' </summary>
        Private areaPatchField As AreaPatch

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Width() As Double
            Get
                Return Me.widthField
            End Get
            Set(value As Double)
                ' Accepts any Double, including NaN and infinities, which XmlConvert writes as
                ' NaN, INF and -INF.
                Me.widthField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Height() As Double
            Get
                Return Me.heightField
            End Get
            Set(value As Double)
                Me.heightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ImageDPI() As Double
            Get
                Return Me.imageDPIField
            End Get
            Set(value As Double)
                Me.imageDPIField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LinePatch() As LinePatch
            Get
                Return Me.linePatchField
            End Get
            Set(value As LinePatch)
                Me.linePatchField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property AreaPatch() As AreaPatch
            Get
                Return Me.areaPatchField
            End Get
            Set(value As AreaPatch)
                Me.areaPatchField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LinePatch)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AreaPatch))> _
    Public Class Patch

        ''' <summary>
        ''' Patch is not MustInherit, so a plain Patch can be created and written with no xsi:type.
        ''' Its LinePatch and AreaPatch subclasses need xsi:type wherever a Patch-typed member holds
        ''' them.
        ''' </summary>
        Private nameField As String

        ''' <summary>
        ''' A Boolean cannot be Nothing, so PreserveAspectRatioSpecified tells "false" apart from
        ''' "absent". False with the flag True writes
        ''' &lt;PreserveAspectRatio&gt;false&lt;/PreserveAspectRatio&gt;, and with the flag False
        ''' nothing is written.
        ''' </summary>
        Private preserveAspectRatioField As Boolean

        ''' <summary>
        ''' Defaults to False, so PreserveAspectRatio is left out of the output unless this flag is
        ''' set or the value was read from XML.
        ''' </summary>
        Private preserveAspectRatioFieldSpecified As Boolean

        ''' <summary>
        ''' Declared as Geometry, with no type mappings on the property, so which geometry
        ''' subclasses can round-trip depends on what the serializer knows about Geometry.
        ''' </summary>
        Private geometryField As Geometry

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(value As String)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property PreserveAspectRatio() As Boolean
            Get
                Return Me.preserveAspectRatioField
            End Get
            Set(value As Boolean)
                ' Setting True here without PreserveAspectRatioSpecified writes nothing, so a
                ' reader sees the default False.
                Me.preserveAspectRatioField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PreserveAspectRatioSpecified() As Boolean
            Get
                Return Me.preserveAspectRatioFieldSpecified
            End Get
            Set(value As Boolean)
                Me.preserveAspectRatioFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Geometry() As Geometry
            Get
                Return Me.geometryField
            End Get
            Set(value As Geometry)
                ' Stores the reference as given, so a Nothing geometry omits the element on write.
                Me.geometryField = value
            End Set
        End Property
    End Class

End Namespace
