' Defines two more XmlSerializer-mapped classes: an RGB raster renderer, and a feature-layer
' drawing description that ties a FeatureRenderer to labeling and display adjustments.
' FeatureLayerDrawingDescription.FeatureRenderer is typed as the abstract FeatureRenderer, so the
' concrete renderer travels with xsi:type and depends on the XmlInclude list declared on that
' base. Every Integer, Byte, Short, Double and Boolean member here has a Specified partner. Such a
' value reaches the XML only when its flag is True, and reading sets the flag True when the
' element is present.
Imports System.Xml.Serialization

Namespace NHDHigh_External
	''' <summary>
	''' This class holds three layer indexes, a band byte, stretch settings, inversion,
	''' background-value display, a background colour and a legend flag. StretchType, BlackValue and
	''' BkColor are reference types with no flags; each is left out when null.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class RasterRGBRenderer
		Inherits RasterRenderer

		''' <summary>
		''' This field defaults to 0, and 0 is also a value the element can carry. Only
		''' LayerIndex1FieldSpecified distinguishes an absent index from an index of 0.
		''' </summary>
		Private layerIndex1Field As Integer

		Private layerIndex1FieldSpecified As Boolean

		Private layerIndex2Field As Integer

		Private layerIndex2FieldSpecified As Boolean

		Private layerIndex3Field As Integer

		Private layerIndex3FieldSpecified As Boolean

		Private useRGBBandField As Byte

		Private useRGBBandFieldSpecified As Boolean

		Private stretchTypeField As String

		Private standardDeviationsField As Double

		Private standardDeviationsFieldSpecified As Boolean

		Private isInvertField As Boolean

		Private isInvertFieldSpecified As Boolean

		Private displayBkValueField As Boolean

		Private displayBkValueFieldSpecified As Boolean

		Private blackValueField() As Double

		Private isLegendExpandField As Boolean

		Private isLegendExpandFieldSpecified As Boolean

		Private bkColorField As Color

		''' <summary>
		''' Setting LayerIndex1 = 2 while LayerIndex1Specified is False writes nothing. Reading the
		''' element with text 2 sets the value to 2 and the flag to True. LayerIndex2 and
		''' LayerIndex3 work the same way with their own flags.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property LayerIndex1() As Integer
			Get
				Return Me.layerIndex1Field
			End Get
			Set(ByVal value As Integer)
				Me.layerIndex1Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property LayerIndex1Specified() As Boolean
			Get
				Return Me.layerIndex1FieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.layerIndex1FieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property LayerIndex2() As Integer
			Get
				Return Me.layerIndex2Field
			End Get
			Set(ByVal value As Integer)
				Me.layerIndex2Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property LayerIndex2Specified() As Boolean
			Get
				Return Me.layerIndex2FieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.layerIndex2FieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property LayerIndex3() As Integer
			Get
				Return Me.layerIndex3Field
			End Get
			Set(ByVal value As Integer)
				Me.layerIndex3Field = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property LayerIndex3Specified() As Boolean
			Get
				Return Me.layerIndex3FieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.layerIndex3FieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' As a Byte, this holds 0 to 255. XML text outside that range, such as 300, makes
		''' deserialization fail rather than wrap or clamp the value.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property UseRGBBand() As Byte
			Get
				Return Me.useRGBBandField
			End Get
			Set(ByVal value As Byte)
				Me.useRGBBandField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property UseRGBBandSpecified() As Boolean
			Get
				Return Me.useRGBBandFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.useRGBBandFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property StretchType() As String
			Get
				Return Me.stretchTypeField
			End Get
			Set(ByVal value As String)
				Me.stretchTypeField = value
			End Set
		End Property

		''' <summary>
		''' StandardDeviations is optional through StandardDeviationsSpecified. Without the flag, an
		''' unset value would be written as 0.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property StandardDeviations() As Double
			Get
				Return Me.standardDeviationsField
			End Get
			Set(ByVal value As Double)
				Me.standardDeviationsField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property StandardDeviationsSpecified() As Boolean
			Get
				Return Me.standardDeviationsFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.standardDeviationsFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' With a Boolean, the flag separates an explicit false from an absent value. The flag set
		''' True with False writes a false element, while the flag set False writes nothing,
		''' whatever the value.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property IsInvert() As Boolean
			Get
				Return Me.isInvertField
			End Get
			Set(ByVal value As Boolean)
				Me.isInvertField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property IsInvertSpecified() As Boolean
			Get
				Return Me.isInvertFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.isInvertFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property DisplayBkValue() As Boolean
			Get
				Return Me.displayBkValueField
			End Get
			Set(ByVal value As Boolean)
				Me.displayBkValueField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property DisplayBkValueSpecified() As Boolean
			Get
				Return Me.displayBkValueFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.displayBkValueFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' Each array entry is written as a child element named Double inside BlackValue; for
		''' example, three entries give three Double children. A null array omits BlackValue, and a
		''' missing element on read leaves the property Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute("Double", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
		Public Property BlackValue() As Double()
			Get
				Return Me.blackValueField
			End Get
			Set(ByVal value As Double())
				Me.blackValueField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property IsLegendExpand() As Boolean
			Get
				Return Me.isLegendExpandField
			End Get
			Set(ByVal value As Boolean)
				Me.isLegendExpandField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property IsLegendExpandSpecified() As Boolean
			Get
				Return Me.isLegendExpandFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.isLegendExpandFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' BkColor has no Specified flag. A null colour is simply omitted on write and stays
		''' Nothing when the element is absent on read.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property BkColor() As Color
			Get
				Return Me.bkColorField
			End Get
			Set(ByVal value As Color)
				Me.bkColorField = value
			End Set
		End Property
	End Class


	''' <summary>
	''' This class derives from LayerDrawingDescription and adds a renderer, labeling, symbol
	''' scaling, display adjustments and a source layer ID. Each value-type member is optional
	''' through its own Specified flag.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
	 System.Serializable(), System.Diagnostics.DebuggerStepThrough(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.ComponentModel.DesignerCategoryAttribute("code")> _
	Public Class FeatureLayerDrawingDescription
		Inherits LayerDrawingDescription

		Private featureRendererField As FeatureRenderer

		Private scaleSymbolsField As Boolean

		Private scaleSymbolsFieldSpecified As Boolean

		Private transparencyField As Short

		Private transparencyFieldSpecified As Boolean

		Private brightnessField As Short

		Private brightnessFieldSpecified As Boolean

		Private contrastField As Short

		Private contrastFieldSpecified As Boolean

		Private labelingDescriptionField As LabelingDescription

		Private sourceLayerIDField As Integer

		Private sourceLayerIDFieldSpecified As Boolean

		''' <summary>
		''' Assign a ClassBreaksRenderer, UniqueValueRenderer or SimpleRenderer here. The written
		''' element carries xsi:type naming that class, and reading uses it to rebuild the same
		''' subclass. A subclass that is not listed in FeatureRenderer's XmlInclude attributes
		''' cannot be serialized through this property.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property FeatureRenderer() As FeatureRenderer
			Get
				Return Me.featureRendererField
			End Get
			Set(ByVal value As FeatureRenderer)
				Me.featureRendererField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property ScaleSymbols() As Boolean
			Get
				Return Me.scaleSymbolsField
			End Get
			Set(ByVal value As Boolean)
				Me.scaleSymbolsField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property ScaleSymbolsSpecified() As Boolean
			Get
				Return Me.scaleSymbolsFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.scaleSymbolsFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' Setting Transparency = 50 without also setting TransparencySpecified = True writes no
		''' element, so the value is lost on write. Brightness and Contrast below follow the same
		''' rule with their own flags.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Transparency() As Short
			Get
				Return Me.transparencyField
			End Get
			Set(ByVal value As Short)
				Me.transparencyField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property TransparencySpecified() As Boolean
			Get
				Return Me.transparencyFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.transparencyFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Brightness() As Short
			Get
				Return Me.brightnessField
			End Get
			Set(ByVal value As Short)
				Me.brightnessField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property BrightnessSpecified() As Boolean
			Get
				Return Me.brightnessFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.brightnessFieldSpecified = value
			End Set
		End Property

		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property Contrast() As Short
			Get
				Return Me.contrastField
			End Get
			Set(ByVal value As Short)
				Me.contrastField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property ContrastSpecified() As Boolean
			Get
				Return Me.contrastFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.contrastFieldSpecified = value
			End Set
		End Property

		''' <summary>
		''' A null LabelingDescription is omitted. Otherwise it is written as a nested element
		''' containing its LabelClassDescriptions array.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property LabelingDescription() As LabelingDescription
			Get
				Return Me.labelingDescriptionField
			End Get
			Set(ByVal value As LabelingDescription)
				Me.labelingDescriptionField = value
			End Set
		End Property

		''' <summary>
		''' The source layer ID is written only when SourceLayerIDSpecified is True. On read, a
		''' missing element leaves both the ID and the flag at their defaults, 0 and False.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Property SourceLayerID() As Integer
			Get
				Return Me.sourceLayerIDField
			End Get
			Set(ByVal value As Integer)
				Me.sourceLayerIDField = value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property SourceLayerIDSpecified() As Boolean
			Get
				Return Me.sourceLayerIDFieldSpecified
			End Get
			Set(ByVal value As Boolean)
				Me.sourceLayerIDFieldSpecified = value
			End Set
		End Property
	End Class


End Namespace
