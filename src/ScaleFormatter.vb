Imports System.Windows
Imports System.Windows.Data

''' <summary>
''' shows the map scale as a whole number and takes back only a positive whole number
''' </summary>
Public Class ScaleFormatter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Return CDbl(value).ToString("0")
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Dim intScale As Integer
        If Integer.TryParse(CStr(value), intScale) AndAlso intScale > 0 Then
            Return CDbl(intScale)
        End If
        '' anything else leaves the map scale as it is
        Return DependencyProperty.UnsetValue
    End Function
End Class
