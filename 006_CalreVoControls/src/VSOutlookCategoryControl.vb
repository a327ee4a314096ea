Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.Globalization

''' <summary>
''' Type converter that adds InstanceDescriptor as a conversion target for VSOutlookCategory, so the
''' designer can emit a constructor call for each category.
''' </summary>
Class VSOutlookCategoryControl
    Inherits TypeConverter

    Public Overrides Function CanConvertTo( _
         ByVal context As ITypeDescriptorContext, _
         ByVal destType As Type) As Boolean

        ' Without this True answer, the code serializer would not ask ConvertTo for a descriptor.
        If destType Is GetType(InstanceDescriptor) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destType)
    End Function

    Public Overrides Function ConvertTo( _
        ByVal context As ITypeDescriptorContext, _
        ByVal culture As CultureInfo, _
        ByVal value As Object, _
        ByVal destType As Type) As Object

        If destType Is GetType(InstanceDescriptor) Then
            ' Serialized as a call to the parameterless constructor. isComplete is False, so each
            ' property is then written separately.
            Return New InstanceDescriptor(GetType(VSOutlookCategory).GetConstructor(Type.EmptyTypes), Nothing, False)
        End If

        ' Any other target, String included, goes to the base TypeConverter, which throws
        ' NotSupportedException for types it cannot produce.
        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function
End Class
