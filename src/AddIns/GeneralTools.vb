Imports Autodesk.Revit.DB

'Helpers the Element Tagger calls: an element's parameter or property value as text, and a length in the
'project's units in feet.
Public Class GeneralTools

    'The value of the element's parameter named ValueName as text (LookIn "Parameter" or "Either"), else the value of
    'its property of that name (LookIn "Property" or "Either"); Nothing when there is neither. A text parameter gives
    'its text, any other its value as Revit shows it (a length in the project's length units).
    Public Function GetParameterOrPropertyValue(ByVal Elem As Element, ByVal ValueName As String, ByVal ElemDoc As Document, ByVal LookIn As String, ByVal ActiveDoc As Document) As String
        If LookIn <> "Property" Then
            Dim Param As Parameter = Elem.LookupParameter(ValueName)
            If Param IsNot Nothing Then
                If Param.StorageType = StorageType.String Then Return Param.AsString
                Return Param.AsValueString
            End If
        End If
        If LookIn <> "Parameter" Then
            Dim Prop As System.Reflection.PropertyInfo = Elem.GetType.GetProperty(ValueName)
            If Prop IsNot Nothing Then
                Dim PropValue As Object = Prop.GetValue(Elem, Nothing)
                If PropValue IsNot Nothing Then Return PropValue.ToString
            End If
        End If
        Return Nothing
    End Function

    'A length in the document's length display units, in feet (Revit's internal unit).
    Public Function ConvertProjectUnitsToFeet(ByVal Value As Double, ByVal Doc As Document) As Double
        Return UnitUtils.ConvertToInternalUnits(Value, Doc.GetUnits.GetFormatOptions(UnitType.UT_Length).DisplayUnits)
    End Function

End Class
