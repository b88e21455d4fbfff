' Turns a hex color string from a binding into a SolidColorBrush; the conversion is one-way, since
' ConvertBack returns Nothing.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Media

''' <summary> Clases auxiliares </summary>
<ValueConversion(GetType(DateTime), GetType(String))>
Public Class ColorHexConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim s As String = DirectCast(value, String)
        ' A leading # is added, so "FF0000" parses as "#FF0000"; a non-string value fails the
        ' DirectCast, and an unparsable string makes BrushConverter throw.
        Return CType(New Media.BrushConverter().ConvertFromString("#" & s), Windows.Media.SolidColorBrush)
    End Function
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function

End Class
