' Defines the XML shape of two raster renderers and of the legend and unique-value records they
' carry, for reading and writing with XmlSerializer under the namespace set on each type. Both
' renderers inherit RasterRenderer, so the base elements are written first and these follow in
' property order. The classes only hold values: every property wraps one field with no checks. A
' value-type property paired with a ...Specified flag is written only when that flag is True, and
' the serializer sets the flag when it reads the element. Data nests from the classify renderer
' into LegendGroup, then LegendClass and LegendClassFormat, and separately into
' RasterUniqueValues.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace NHDHigh_External
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class RasterClassifyRenderer
		Inherits NHDHigh_External.RasterRenderer
		
		''' <summary>
		''' Written as a ClassField element. A Nothing string leaves the element out rather than
		''' writing it empty, and the same holds for every String field in this file.
		''' </summary>
		Private ClassFieldField As String
		
		Private NormFieldField As String
		
		''' <summary>
		''' Paired with classificationComponentFieldSpecified. Setting only the value leaves the
		''' flag False, so the element is dropped on write and reading the output back gives False
		''' whatever was set.
		''' </summary>
		Private classificationComponentField As Boolean
		
		''' <summary>
		''' Its property carries XmlIgnore, so it never becomes an element of its own. The
		''' serializer finds it by the ClassificationComponent plus Specified naming convention.
		''' </summary>
		Private classificationComponentFieldSpecified As Boolean
		
		''' <summary>
		''' Kept as a raw string. Nothing here checks that it parses as a Guid.
		''' </summary>
		Private guidField As String
		
		Private colorSchemaField As String
		
		''' <summary>
		''' Nothing here ties this count to the length of LegendGroups. Changing one leaves the
		''' other as it was.
		''' </summary>
		Private legendGroupsCountField As Integer
		
		Private legendGroupsCountFieldSpecified As Boolean
		
		''' <summary>
		''' Written as a LegendGroups wrapper with one LegendGroup child per entry. Because
		''' IsNullable is False, a Nothing entry is skipped rather than written as nil, so an array
		''' of 3 with one Nothing reads back as 2.
		''' </summary>
		Private legendGroupsField() As LegendGroup
		
		''' <summary>
		''' Like LegendGroupsCount, a count kept apart from its array, ArrayOfBreak. No code here
		''' checks one against the other.
		''' </summary>
		Private breakSizeField As Integer
		
		Private breakSizeFieldSpecified As Boolean
		
		''' <summary>
		''' Items are written as Double children inside an ArrayOfBreak wrapper, so four breaks give
		''' one wrapper with four Double elements. An empty array writes an empty wrapper, while
		''' Nothing writes no wrapper at all.
		''' </summary>
		Private arrayOfBreakField() As Double
		
		Private ascendingField As Boolean
		
		''' <summary>
		''' While False, Ascending is not written and reads back as False, so the default and an
		''' explicit False look the same in the output.
		''' </summary>
		Private ascendingFieldSpecified As Boolean
		
		''' <summary>
		''' No Specified partner. Whether it is written depends on the value being Nothing or not,
		''' not on a flag.
		''' </summary>
		Private numberFormatField As NumericFormat
		
		Private showClassGapsField As Boolean
		
		Private showClassGapsFieldSpecified As Boolean
		
		''' <summary>
		''' With DeviationIntervalSpecified False, a set value such as 0.5 is not written and reads
		''' back as 0.0.
		''' </summary>
		Private deviationIntervalField As Double
		
		Private deviationIntervalFieldSpecified As Boolean
		
		''' <summary>
		''' Typed as Object, so the serializer tags the element with xsi:type for the runtime value
		''' and can only write types it knows how to map. The ExlusionValues spelling is also the
		''' element name, so renaming the property changes the XML.
		''' </summary>
		Private exlusionValuesField As Object
		
		''' <summary>
		''' Object-typed like ExlusionValues, with the same xsi:type tagging on write.
		''' </summary>
		Private exclusionRangesField As Object
		
		''' <summary>
		''' ExclusionShowClassSpecified must be True for this flag to reach the output.
		''' </summary>
		Private exclusionShowClassField As Boolean
		
		Private exclusionShowClassFieldSpecified As Boolean
		
		''' <summary>
		''' Serialized with the same LegendClass shape used inside each LegendGroup. Nothing omits
		''' the element.
		''' </summary>
		Private exclusionLegendClassField As LegendClass
		
		''' <summary>
		''' Nested RasterUniqueValues record holding its own count and arrays.
		''' </summary>
		Private uniqueValuesField As RasterUniqueValues
		
		Private useHillShaderField As Boolean
		
		Private useHillShaderFieldSpecified As Boolean
		
		''' <summary>
		''' Written only when ZScaleSpecified is True. Nothing here ties that flag to UseHillShader
		''' or UseHillShaderSpecified, so each must be set on its own.
		''' </summary>
		Private zScaleField As Double
		
		Private zScaleFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ClassField() As String
			Get
				' Returns the stored reference as is, with no default applied when it is Nothing.
				Return Me.ClassFieldField
			End Get
			Set
				Me.ClassFieldField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property NormField() As String
			Get
				Return Me.NormFieldField
			End Get
			Set
				Me.NormFieldField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ClassificationComponent() As Boolean
			Get
				Return Me.classificationComponentField
			End Get
			Set
				Me.classificationComponentField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ClassificationComponentSpecified() As Boolean
			Get
				' The serializer calls this before writing ClassificationComponent and skips the
				' element when it returns False.
				Return Me.classificationComponentFieldSpecified
			End Get
			Set
				' The serializer sets this to True when it reads a ClassificationComponent
				' element. Code building an object to write has to set it itself.
				Me.classificationComponentFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Guid() As String
			Get
				Return Me.guidField
			End Get
			Set
				Me.guidField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ColorSchema() As String
			Get
				Return Me.colorSchemaField
			End Get
			Set
				Me.colorSchemaField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property LegendGroupsCount() As Integer
			Get
				Return Me.legendGroupsCountField
			End Get
			Set
				' Stored without any range check, so a negative count is accepted and written as
				' given.
				Me.legendGroupsCountField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property LegendGroupsCountSpecified() As Boolean
			Get
				Return Me.legendGroupsCountFieldSpecified
			End Get
			Set
				Me.legendGroupsCountFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
		 System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
		Public Property LegendGroups() As LegendGroup()
			Get
				' Returns the stored array reference itself, so changing an element through it
				' changes this object's data.
				Return Me.legendGroupsField
			End Get
			Set
				' Stores the caller's array reference, so later edits the caller makes to that
				' array show up here.
				Me.legendGroupsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property BreakSize() As Integer
			Get
				Return Me.breakSizeField
			End Get
			Set
				Me.breakSizeField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property BreakSizeSpecified() As Boolean
			Get
				' Controls only whether BreakSize is written. It does not affect ArrayOfBreak.
				Return Me.breakSizeFieldSpecified
			End Get
			Set
				Me.breakSizeFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Double", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
		Public Property ArrayOfBreak() As Double()
			Get
				' Returns the live array, so its elements can be changed without going through
				' this setter.
				Return Me.arrayOfBreakField
			End Get
			Set
				Me.arrayOfBreakField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Ascending() As Boolean
			Get
				Return Me.ascendingField
			End Get
			Set
				Me.ascendingField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property AscendingSpecified() As Boolean
			Get
				Return Me.ascendingFieldSpecified
			End Get
			Set
				Me.ascendingFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property NumberFormat() As NumericFormat
			Get
				' Returned as stored. A Nothing value here means the element was absent on read.
				Return Me.numberFormatField
			End Get
			Set
				Me.numberFormatField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ShowClassGaps() As Boolean
			Get
				Return Me.showClassGapsField
			End Get
			Set
				Me.showClassGapsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ShowClassGapsSpecified() As Boolean
			Get
				Return Me.showClassGapsFieldSpecified
			End Get
			Set
				Me.showClassGapsFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property DeviationInterval() As Double
			Get
				Return Me.deviationIntervalField
			End Get
			Set
				Me.deviationIntervalField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property DeviationIntervalSpecified() As Boolean
			Get
				Return Me.deviationIntervalFieldSpecified
			End Get
			Set
				Me.deviationIntervalFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ExlusionValues() As Object
			Get
				' The value is whatever object the serializer built from the xsi:type it found, or
				' whatever a caller assigned.
				Return Me.exlusionValuesField
			End Get
			Set
				Me.exlusionValuesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ExclusionRanges() As Object
			Get
				Return Me.exclusionRangesField
			End Get
			Set
				Me.exclusionRangesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ExclusionShowClass() As Boolean
			Get
				Return Me.exclusionShowClassField
			End Get
			Set
				' Assigning here does not set ExclusionShowClassSpecified, so the value stays out
				' of the output until that flag is True.
				Me.exclusionShowClassField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ExclusionShowClassSpecified() As Boolean
			Get
				Return Me.exclusionShowClassFieldSpecified
			End Get
			Set
				Me.exclusionShowClassFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ExclusionLegendClass() As LegendClass
			Get
				Return Me.exclusionLegendClassField
			End Get
			Set
				Me.exclusionLegendClassField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property UniqueValues() As RasterUniqueValues
			Get
				Return Me.uniqueValuesField
			End Get
			Set
				' Assigning Nothing removes the UniqueValues element from the next write.
				Me.uniqueValuesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property UseHillShader() As Boolean
			Get
				Return Me.useHillShaderField
			End Get
			Set
				Me.useHillShaderField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property UseHillShaderSpecified() As Boolean
			Get
				Return Me.useHillShaderFieldSpecified
			End Get
			Set
				Me.useHillShaderFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ZScale() As Double
			Get
				Return Me.zScaleField
			End Get
			Set
				Me.zScaleField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ZScaleSpecified() As Boolean
			Get
				Return Me.zScaleFieldSpecified
			End Get
			Set
				Me.zScaleFieldSpecified = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class LegendGroup
		
		''' <summary>
		''' There is no Specified partner, so Visible is always written, as False when never set.
		''' </summary>
		Private visibleField As Boolean
		
		''' <summary>
		''' Always written, like Visible, since it has no Specified flag either.
		''' </summary>
		Private editableField As Boolean
		
		''' <summary>
		''' A Nothing heading omits the element.
		''' </summary>
		Private headingField As String
		
		''' <summary>
		''' Items are written as LegendClass elements inside a LegendClasses wrapper. Because
		''' IsNullable is False, Nothing entries are skipped.
		''' </summary>
		Private legendClassesField() As LegendClass
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Visible() As Boolean
			Get
				Return Me.visibleField
			End Get
			Set
				Me.visibleField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Editable() As Boolean
			Get
				Return Me.editableField
			End Get
			Set
				Me.editableField = value
			End Set
		End Property
		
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
		Public Property LegendClasses() As LegendClass()
			Get
				' Returns the stored array itself rather than a copy.
				Return Me.legendClassesField
			End Get
			Set
				Me.legendClassesField = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class LegendClass
		
		''' <summary>
		''' Omitted when Nothing.
		''' </summary>
		Private symbolField As Symbol
		
		Private labelField As String
		
		Private descriptionField As String
		
		''' <summary>
		''' LegendClass and LegendClassFormat together hold three Symbol values: Symbol here, and
		''' LabelSymbol and DescriptionSymbol inside the format.
		''' </summary>
		Private legendClassFormatField As LegendClassFormat
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Symbol() As Symbol
			Get
				Return Me.symbolField
			End Get
			Set
				Me.symbolField = value
			End Set
		End Property
		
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
		Public Property LegendClassFormat() As LegendClassFormat
			Get
				Return Me.legendClassFormatField
			End Get
			Set
				Me.legendClassFormatField = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class LegendClassFormat
		
		Private labelSymbolField As Symbol
		
		Private descriptionSymbolField As Symbol
		
		''' <summary>
		''' LinePatch and AreaPatch are separate elements. Each is omitted when Nothing, and nothing
		''' here requires one or both.
		''' </summary>
		Private linePatchField As LinePatch
		
		Private areaPatchField As AreaPatch
		
		''' <summary>
		''' Always written, even at 0.0, because there is no PatchWidthSpecified flag. A reader sees
		''' 0.0 both when it was set to zero and when it was never set.
		''' </summary>
		Private patchWidthField As Double
		
		''' <summary>
		''' Always written like PatchWidth, with the same 0.0 ambiguity on read.
		''' </summary>
		Private patchHeightField As Double
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property LabelSymbol() As Symbol
			Get
				Return Me.labelSymbolField
			End Get
			Set
				Me.labelSymbolField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property DescriptionSymbol() As Symbol
			Get
				Return Me.descriptionSymbolField
			End Get
			Set
				Me.descriptionSymbolField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property LinePatch() As LinePatch
			Get
				Return Me.linePatchField
			End Get
			Set
				Me.linePatchField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property AreaPatch() As AreaPatch
			Get
				Return Me.areaPatchField
			End Get
			Set
				Me.areaPatchField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property PatchWidth() As Double
			Get
				Return Me.patchWidthField
			End Get
			Set
				Me.patchWidthField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property PatchHeight() As Double
			Get
				Return Me.patchHeightField
			End Get
			Set
				Me.patchHeightField = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class RasterUniqueValues
		
		''' <summary>
		''' Only written when UniqueValuesSizeSpecified is True. Nothing here ties it to the lengths
		''' of Values or Counts, or those two to each other.
		''' </summary>
		Private uniqueValuesSizeField As Integer
		
		Private uniqueValuesSizeFieldSpecified As Boolean
		
		''' <summary>
		''' Object items are written as Value elements, each tagged with xsi:type for its runtime
		''' type. A mix such as an Integer and a String therefore keeps both types on read-back.
		''' </summary>
		Private valuesField() As Object
		
		''' <summary>
		''' Written as Int children. Integer items can never be Nothing, so the IsNullable setting
		''' drops nothing from this array.
		''' </summary>
		Private countsField() As Integer
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property UniqueValuesSize() As Integer
			Get
				Return Me.uniqueValuesSizeField
			End Get
			Set
				Me.uniqueValuesSizeField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property UniqueValuesSizeSpecified() As Boolean
			Get
				Return Me.uniqueValuesSizeFieldSpecified
			End Get
			Set
				Me.uniqueValuesSizeFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Value", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property Values() As Object()
			Get
				Return Me.valuesField
			End Get
			Set
				Me.valuesField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
		Public Property Counts() As Integer()
			Get
				Return Me.countsField
			End Get
			Set
				Me.countsField = value
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<Serializable(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
	 System.Diagnostics.DebuggerStepThroughAttribute(), _
	 System.ComponentModel.DesignerCategoryAttribute("code"), _
	 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
	Public Class RasterStretchRenderer
		Inherits NHDHigh_External.RasterRenderer
		
		''' <summary>
		''' Starts the fields of RasterStretchRenderer. The RasterRenderer base lists this class
		''' with XmlInclude, so an instance can sit in a RasterRenderer-typed slot and round-trip
		''' through its xsi:type.
		''' </summary>
		Private colorSchemaField As String
		
		''' <summary>
		''' Paired with layerIndex1FieldSpecified. An index of 0 is written only when that flag is
		''' True.
		''' </summary>
		Private layerIndex1Field As Integer
		
		Private layerIndex1FieldSpecified As Boolean
		
		''' <summary>
		''' A free-form string. Nothing here checks it against a set of allowed values.
		''' </summary>
		Private stretchTypeField As String
		
		''' <summary>
		''' Written only when StandardDeviationsSpecified is True. This does not depend on the text
		''' in StretchType.
		''' </summary>
		Private standardDeviationsField As Double
		
		Private standardDeviationsFieldSpecified As Boolean
		
		Private isInvertField As Boolean
		
		Private isInvertFieldSpecified As Boolean
		
		Private blackValueField As Double
		
		Private blackValueFieldSpecified As Boolean
		
		''' <summary>
		''' No Specified flag; a Nothing ramp leaves the element out.
		''' </summary>
		Private colorRampField As ColorRamp
		
		Private bkColorField As Color
		
		''' <summary>
		''' A single LegendGroup, not an array as in RasterClassifyRenderer. It is written as one
		''' LegendGroup element with the group's children inside.
		''' </summary>
		Private legendGroupField As LegendGroup
		
		''' <summary>
		''' DisplayBkValue and BkColor are independent. The flag is written only through
		''' DisplayBkValueSpecified, while the colour is written whenever it is not Nothing.
		''' </summary>
		Private displayBkValueField As Boolean
		
		Private displayBkValueFieldSpecified As Boolean
		
		''' <summary>
		''' InitCustomMinMax, UseCustomMinMax, CustomMin and CustomMax each have their own Specified
		''' partner. Setting one flag never sets another.
		''' </summary>
		Private initCustomMinMaxField As Boolean
		
		Private initCustomMinMaxFieldSpecified As Boolean
		
		Private useCustomMinMaxField As Boolean
		
		Private useCustomMinMaxFieldSpecified As Boolean
		
		''' <summary>
		''' Writing a custom range such as 10 to 250 needs CustomMinSpecified and CustomMaxSpecified
		''' both True. Otherwise the bounds are dropped and read back as 0.0.
		''' </summary>
		Private customMinField As Double
		
		Private customMinFieldSpecified As Boolean
		
		''' <summary>
		''' Nothing here checks that CustomMax is at least CustomMin, so an inverted pair is stored
		''' and written as given.
		''' </summary>
		Private customMaxField As Double
		
		Private customMaxFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ColorSchema() As String
			Get
				Return Me.colorSchemaField
			End Get
			Set
				Me.colorSchemaField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property LayerIndex1() As Integer
			Get
				Return Me.layerIndex1Field
			End Get
			Set
				Me.layerIndex1Field = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property LayerIndex1Specified() As Boolean
			Get
				Return Me.layerIndex1FieldSpecified
			End Get
			Set
				Me.layerIndex1FieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property StretchType() As String
			Get
				Return Me.stretchTypeField
			End Get
			Set
				Me.stretchTypeField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property StandardDeviations() As Double
			Get
				Return Me.standardDeviationsField
			End Get
			Set
				Me.standardDeviationsField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property StandardDeviationsSpecified() As Boolean
			Get
				Return Me.standardDeviationsFieldSpecified
			End Get
			Set
				Me.standardDeviationsFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property IsInvert() As Boolean
			Get
				Return Me.isInvertField
			End Get
			Set
				Me.isInvertField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property IsInvertSpecified() As Boolean
			Get
				Return Me.isInvertFieldSpecified
			End Get
			Set
				Me.isInvertFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property BlackValue() As Double
			Get
				Return Me.blackValueField
			End Get
			Set
				Me.blackValueField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property BlackValueSpecified() As Boolean
			Get
				Return Me.blackValueFieldSpecified
			End Get
			Set
				Me.blackValueFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property ColorRamp() As ColorRamp
			Get
				Return Me.colorRampField
			End Get
			Set
				Me.colorRampField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property BkColor() As Color
			Get
				Return Me.bkColorField
			End Get
			Set
				Me.bkColorField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property LegendGroup() As LegendGroup
			Get
				Return Me.legendGroupField
			End Get
			Set
				Me.legendGroupField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property DisplayBkValue() As Boolean
			Get
				Return Me.displayBkValueField
			End Get
			Set
				Me.displayBkValueField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property DisplayBkValueSpecified() As Boolean
			Get
				Return Me.displayBkValueFieldSpecified
			End Get
			Set
				Me.displayBkValueFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property InitCustomMinMax() As Boolean
			Get
				Return Me.initCustomMinMaxField
			End Get
			Set
				Me.initCustomMinMaxField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property InitCustomMinMaxSpecified() As Boolean
			Get
				Return Me.initCustomMinMaxFieldSpecified
			End Get
			Set
				Me.initCustomMinMaxFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property UseCustomMinMax() As Boolean
			Get
				Return Me.useCustomMinMaxField
			End Get
			Set
				Me.useCustomMinMaxField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property UseCustomMinMaxSpecified() As Boolean
			Get
				Return Me.useCustomMinMaxFieldSpecified
			End Get
			Set
				Me.useCustomMinMaxFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property CustomMin() As Double
			Get
				Return Me.customMinField
			End Get
			Set
				' Stores the bound only. CustomMinSpecified keeps its previous value.
				Me.customMinField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property CustomMinSpecified() As Boolean
			Get
				Return Me.customMinFieldSpecified
			End Get
			Set
				Me.customMinFieldSpecified = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Property CustomMax() As Double
			Get
				Return Me.customMaxField
			End Get
			Set
				Me.customMaxField = value
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property CustomMaxSpecified() As Boolean
			Get
				' The serializer sets this to True when it reads a CustomMax element and leaves it
				' False when the element is absent.
				Return Me.customMaxFieldSpecified
			End Get
			Set
				Me.customMaxFieldSpecified = value
			End Set
		End Property
	End Class
End Namespace
