' Defines classes that XmlSerializer maps to and from renderer and labeling XML: an abstract
' renderer base, three concrete renderer kinds, the per-range and per-value entries they hold, and
' a labeling wrapper. The classes hold values only and run no logic, so a caller either
' deserializes XML into them or fills them and serializes. On read, the serializer picks the
' concrete renderer from the element's xsi:type, fills each property through its setter, and sets
' the paired Specified flag when an optional element is present. On write, a member with a
' Specified partner appears only when that flag is True, and null strings, objects and arrays are
' left out.
Imports System.Xml.Serialization

Namespace NHDHigh_External

	''' <summary>
	''' This abstract base has no members of its own; it exists so a property typed as
	''' FeatureRenderer can hold any of the three included subclasses. The XmlInclude attributes
	''' register those subclasses with the serializer. Writing an instance records its concrete
	''' class in xsi:type, and reading that attribute back creates the matching subclass. Reading an
	''' element with no recognised type fails, because a MustInherit class cannot be instantiated. A
	''' new renderer subclass needs its own XmlInclude here, or serializing it through this base
	''' type fails.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassBreaksRenderer)), _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(UniqueValueRenderer)), _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleRenderer)), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public MustInherit Class FeatureRenderer
	End Class

	''' <summary>
	''' This renderer holds one field name, a minimum value, an array of ClassBreakInfo range
	''' entries, a background fill symbol, and optional normalization and rotation settings.
	''' DebuggerStepThrough makes the debugger step over its plain accessors.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class ClassBreaksRenderer
		Inherits FeatureRenderer

		Private fieldField As String

		''' <summary>
		''' A Double with no Specified partner is always written, so an unset minimum goes out as 0,
		''' and a missing element reads back as 0.
		''' </summary>
		Private minimumValueField As Double

		Private classBreakInfosField() As ClassBreakInfo

		Private backgroundSymbolField As FillSymbol

		Private normalizationFieldField As String

		Private normalizationTypeField As esriNormalizationType

		''' <summary>
		''' The enum's default value cannot be told apart from "not set", so this flag alone decides
		''' whether NormalizationType reaches the XML.
		''' </summary>
		Private normalizationTypeFieldSpecified As Boolean

		Private normalizationTotalField As Double

		Private normalizationTotalFieldSpecified As Boolean

		Private rotationFieldField As String

		Private rotationTypeField As esriRotationType

		Private rotationTypeFieldSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Field() As String
			Get
				Return Me.fieldField
			End Get
			Set(ByVal value As String)
				Me.fieldField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property MinimumValue() As Double
			Get
				Return Me.minimumValueField
			End Get
			Set(ByVal value As Double)
				Me.minimumValueField = value
			End Set
		End Property

		''' <summary>
		''' The array is wrapped in a ClassBreakInfos element with one ClassBreakInfo child per
		''' entry; for example, three entries give three children. A null array omits the wrapper,
		''' and an empty array writes an empty wrapper. Because IsNullable is False, null entries
		''' are written without xsi:nil.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
		Public Property ClassBreakInfos() As ClassBreakInfo()
			Get
				Return Me.classBreakInfosField
			End Get
			Set(ByVal value() As ClassBreakInfo)
				Me.classBreakInfosField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property BackgroundSymbol() As FillSymbol
			Get
				Return Me.backgroundSymbolField
			End Get
			Set(ByVal value As FillSymbol)
				Me.backgroundSymbolField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property NormalizationField() As String
			Get
				Return Me.normalizationFieldField
			End Get
			Set(ByVal value As String)
				Me.normalizationFieldField = value
			End Set
		End Property

		''' <summary>
		''' This value is written only when NormalizationTypeSpecified is True. Setting
		''' NormalizationType alone leaves the flag False, so the element is dropped on write; set
		''' both together.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property NormalizationType() As esriNormalizationType
			Get
				Return Me.normalizationTypeField
			End Get
			Set(ByVal value As esriNormalizationType)
				Me.normalizationTypeField = value
			End Set
		End Property

		''' <summary>
		''' XmlIgnore keeps the flag itself out of the XML. The serializer finds it through the
		''' Specified suffix: it reads the flag when writing and sets it True when the matching
		''' element appears on read.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property NormalizationTypeSpecified() As Boolean
			Get
				Return Me.normalizationTypeFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.normalizationTypeFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' This follows the same optional pattern as NormalizationType, with
		''' NormalizationTotalSpecified as its flag. Without that flag, a total of 0 could not be
		''' told apart from an absent total.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property NormalizationTotal() As Double
			Get
				Return Me.normalizationTotalField
			End Get
			Set(ByVal value As Double)
				Me.normalizationTotalField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property NormalizationTotalSpecified() As Boolean
			Get
				Return Me.normalizationTotalFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.normalizationTotalFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationField() As String
			Get
				Return Me.rotationFieldField
			End Get
			Set(ByVal value As String)
				Me.rotationFieldField = value
			End Set
		End Property

		''' <summary>
		''' RotationType is written only when RotationTypeSpecified is True. A RotationField string
		''' alone does not carry the rotation type.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationType() As esriRotationType
			Get
				Return Me.rotationTypeField
			End Get
			Set(ByVal value As esriRotationType)
				Me.rotationTypeField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property RotationTypeSpecified() As Boolean
			Get
				Return Me.rotationTypeFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.rotationTypeFieldSpecified = value
			End Set
		End Property
	End Class

	''' <summary>
	''' This class is one range entry. Elements are written in the order the properties are
	''' declared, so ClassMaximumValue comes before ClassMinimumValue in the output. Both bounds are
	''' Doubles with no Specified flags, so both are always written, and 0 stands in for any bound
	''' left unset.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class ClassBreakInfo

		Private classMaximumValueField As Double

		Private labelField As String

		Private descriptionField As String

		Private symbolField As Symbol

		Private classMinimumValueField As Double

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property ClassMaximumValue() As Double
			Get
				Return Me.classMaximumValueField
			End Get
			Set(ByVal value As Double)
				Me.classMaximumValueField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Label() As String
			Get
				Return Me.labelField
			End Get
			Set(ByVal value As String)
				Me.labelField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Description() As String
			Get
				Return Me.descriptionField
			End Get
			Set(ByVal value As String)
				Me.descriptionField = value
			End Set
		End Property

		''' <summary>
		''' A null Symbol is omitted on write, and an entry read without a Symbol element keeps
		''' Nothing here.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Symbol() As Symbol
			Get
				Return Me.symbolField
			End Get
			Set(ByVal value As Symbol)
				Me.symbolField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property ClassMinimumValue() As Double
			Get
				Return Me.classMinimumValueField
			End Get
			Set(ByVal value As Double)
				Me.classMinimumValueField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' This renderer holds three field-name strings, a delimiter string, a default symbol and
	''' label, an array of UniqueValueInfo entries, and rotation and transparency field settings.
	''' Only RotationType is an optional value type, so it is the only member with a Specified flag;
	''' every other member is omitted on write when it is null.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class UniqueValueRenderer
		Inherits FeatureRenderer

		Private field1Field As String

		Private field2Field As String

		Private field3Field As String

		Private fieldDelimiterField As String

		Private defaultSymbolField As Symbol

		Private defaultLabelField As String

		''' <summary>
		''' This array backs UniqueValueInfos. It is Nothing until it is set or read, so code
		''' walking the entries must allow for Nothing.
		''' </summary>
		Private uniqueValueInfosField() As UniqueValueInfo

		Private rotationFieldField As String

		Private rotationTypeField As esriRotationType

		Private rotationTypeFieldSpecified As Boolean

		Private transparencyFieldField As String

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Field1() As String
			Get
				Return Me.field1Field
			End Get
			Set(ByVal value As String)
				Me.field1Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Field2() As String
			Get
				Return Me.field2Field
			End Get
			Set(ByVal value As String)
				Me.field2Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Field3() As String
			Get
				Return Me.field3Field
			End Get
			Set(ByVal value As String)
				Me.field3Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property FieldDelimiter() As String
			Get
				Return Me.fieldDelimiterField
			End Get
			Set(ByVal value As String)
				Me.fieldDelimiterField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property DefaultSymbol() As Symbol
			Get
				Return Me.defaultSymbolField
			End Get
			Set(ByVal value As Symbol)
				Me.defaultSymbolField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property DefaultLabel() As String
			Get
				Return Me.defaultLabelField
			End Get
			Set(ByVal value As String)
				Me.defaultLabelField = value
			End Set
		End Property

		''' <summary>
		''' The array is written as a UniqueValueInfos wrapper with one UniqueValueInfo child per
		''' entry. A null array omits the wrapper, and a missing wrapper on read leaves the property
		''' Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
		Public Property UniqueValueInfos() As UniqueValueInfo()
			Get
				Return Me.uniqueValueInfosField
			End Get
			Set(ByVal value() As UniqueValueInfo)
				Me.uniqueValueInfosField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationField() As String
			Get
				Return Me.rotationFieldField
			End Get
			Set(ByVal value As String)
				Me.rotationFieldField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationType() As esriRotationType
			Get
				Return Me.rotationTypeField
			End Get
			Set(ByVal value As esriRotationType)
				Me.rotationTypeField = value
			End Set
		End Property

		''' <summary>
		''' This flag gates RotationType in the same way as on ClassBreaksRenderer: it must be True
		''' for the rotation type to be written.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property RotationTypeSpecified() As Boolean
			Get
				Return Me.rotationTypeFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.rotationTypeFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property TransparencyField() As String
			Get
				Return Me.transparencyFieldField
			End Get
			Set(ByVal value As String)
				Me.transparencyFieldField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' This class is one value-to-symbol entry. Value is a String whatever the field's type, so a
	''' numeric value such as 12 travels and compares as the text "12".
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class UniqueValueInfo

		Private valueField As String

		Private labelField As String

		Private descriptionField As String

		Private symbolField As Symbol

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Value() As String
			Get
				Return Me.valueField
			End Get
			Set(ByVal value As String)
				Me.valueField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Label() As String
			Get
				Return Me.labelField
			End Get
			Set(ByVal value As String)
				Me.labelField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Description() As String
			Get
				Return Me.descriptionField
			End Get
			Set(ByVal value As String)
				Me.descriptionField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Symbol() As Symbol
			Get
				Return Me.symbolField
			End Get
			Set(ByVal value As Symbol)
				Me.symbolField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' This renderer holds a single Symbol plus label, description, rotation-field and
	''' transparency-field settings, with no array of entries. Its rotation members follow the same
	''' Specified pattern as the other two renderers.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class SimpleRenderer
		Inherits FeatureRenderer

		Private symbolField As Symbol

		Private labelField As String

		Private descriptionField As String

		Private rotationFieldField As String

		Private rotationTypeField As esriRotationType

		Private rotationTypeFieldSpecified As Boolean

		Private transparencyFieldField As String

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Symbol() As Symbol
			Get
				Return Me.symbolField
			End Get
			Set(ByVal value As Symbol)
				Me.symbolField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Label() As String
			Get
				Return Me.labelField
			End Get
			Set(ByVal value As String)
				Me.labelField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Description() As String
			Get
				Return Me.descriptionField
			End Get
			Set(ByVal value As String)
				Me.descriptionField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationField() As String
			Get
				Return Me.rotationFieldField
			End Get
			Set(ByVal value As String)
				Me.rotationFieldField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property RotationType() As esriRotationType
			Get
				Return Me.rotationTypeField
			End Get
			Set(ByVal value As esriRotationType)
				Me.rotationTypeField = value
			End Set
		End Property

		''' <summary>
		''' RotationType is omitted unless this flag is True. On read, the flag is set when a
		''' RotationType element is present.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property RotationTypeSpecified() As Boolean
			Get
				Return Me.rotationTypeFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.rotationTypeFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property TransparencyField() As String
			Get
				Return Me.transparencyFieldField
			End Get
			Set(ByVal value As String)
				Me.transparencyFieldField = value
			End Set
		End Property
	End Class

	''' <summary>
	''' This class wraps only an array of LabelClassDescription. FeatureLayerDrawingDescription
	''' holds one through its LabelingDescription property.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class LabelingDescription

		Private labelClassDescriptionsField() As LabelClassDescription

		''' <summary>
		''' The array is written as a LabelClassDescriptions wrapper with one LabelClassDescription
		''' child per non-null entry. A null array omits the wrapper entirely.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
		Public Property LabelClassDescriptions() As LabelClassDescription()
			Get
				Return Me.labelClassDescriptionsField
			End Get
			Set(ByVal value() As LabelClassDescription)
				Me.labelClassDescriptionsField = value
			End Set
		End Property
	End Class

End Namespace
