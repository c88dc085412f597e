''' <summary>
''' Marker values with their display text; the buttons compare the working database path with
''' GDBVarEnum.VarUnset.GetEnumDescription, "&lt; unset &gt;".
''' </summary>
Public Module enMsgVariables
    Public Enum GDBVarEnum
        <System.ComponentModel.Description("< unset >")> VarUnset
    End Enum

    ''' <summary>The value's Description attribute, or its name when it has none.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetEnumDescription(ByVal value As [Enum]) As String
        Dim pAttributes As Object() = value.GetType().GetField(value.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False)
        Return If(pAttributes.Length = 0, value.ToString(), DirectCast(pAttributes(0), System.ComponentModel.DescriptionAttribute).Description)
    End Function
End Module
