' Converts a generic list into a DataTable by reflection, and reorders date strings whose fields
' are separated by slashes or dashes. Each date helper first turns "/" into "-", splits on "-",
' and picks the field order by where the first dash falls. Errors are caught and turned into a
' fallback value.
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Data
Imports System.Runtime.CompilerServices

Public Class ConvertHelper

    Public Shared Function ListToDataTable(Of T)(ByVal list As List(Of T)) As DataTable
        Dim dt As New DataTable()

        For Each info As PropertyInfo In GetType(T).GetProperties
            ' A DataColumn cannot take a Nullable type, so nullable properties get their
            ' underlying type as the column type.
            dt.Columns.Add(New DataColumn(info.Name, If(Nullable.GetUnderlyingType(info.PropertyType), info.PropertyType)))
        Next

        For Each item As T In list
            Dim row As DataRow = dt.NewRow()

            For Each info As PropertyInfo In GetType(T).GetProperties
                ' DataRow cells use DBNull.Value rather than Nothing for missing values.
                row(info.Name) = If(info.GetValue(item, Nothing), DBNull.Value)
            Next

            dt.Rows.Add(row)
        Next
        Return dt
    End Function

    Public Shared Function ConvertDateToddmmyyyy(ByVal strDate As String) As Date
        Dim temp As String = strDate.Replace("/", "-")
        Try
            Try
                ' A dash at index 2 means a two-digit first field, read as month-day-year, so
                ' "05-03-2024" gives 3 May 2024. Otherwise the order is year-month-day.
                If (temp.IndexOf("-") = 2) Then
                    Return New Date(temp.Split(New Char() {"-"c})(2), temp.Split(New Char() {"-"c})(0), temp.Split(New Char() {"-"c})(1))
                Else
                    Return New Date(temp.Split(New Char() {"-"c})(0), temp.Split(New Char() {"-"c})(1), temp.Split(New Char() {"-"c})(2))
                End If
            Catch ex As Exception
                ' Missing or out-of-range fields return Nothing, which for a Date result is
                ' Date.MinValue.
                Return Nothing
            End Try
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ConvertToddmmyyyy(ByVal strDate As String, Optional ByVal Format As String = "MM-dd-yyyy") As String
        Dim temp As String = strDate.Replace("/", "-")
        Try
            Try
                If (temp.IndexOf("-") = 2) Then
                    If (Format = "MM-dd-yyyy") Then
                        Return New Date(temp.Split(New Char() {"-"c})(2), temp.Split(New Char() {"-"c})(0), temp.Split(New Char() {"-"c})(1)).ToString("yyyy-MM-dd")
                    Else
                        ' Any Format other than the default reads the first field as the day, so
                        ' "05-03-2024" gives "2024-03-05".
                        Return New Date(temp.Split(New Char() {"-"c})(2), temp.Split(New Char() {"-"c})(1), temp.Split(New Char() {"-"c})(0)).ToString("yyyy-MM-dd")
                    End If
                Else
                    Return New Date(temp.Split(New Char() {"-"c})(0), temp.Split(New Char() {"-"c})(1), temp.Split(New Char() {"-"c})(2)).ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                ' Failure yields "0001-01-01" instead of throwing.
                Return Date.MinValue.ToString("yyyy-MM-dd")
            End Try
        Catch ex As Exception
            Return Date.MinValue.ToString("yyyy-MM-dd")
        End Try
    End Function


    Public Shared Function ConvertToddmmyyyyhhmm(ByVal strDate As String, Optional ByVal Format As String = "MM-dd-yyyy") As String
        Dim temp As String = strDate.Replace("/", "-")
        Try
            Dim parts() As String = temp.Split("-")
            ' A day-first format keeps the field order. Otherwise this swaps the first two fields,
            ' so "05-03-2024" gives "03/05/2024". Input with fewer than three fields returns Nothing.
            If (Format IsNot Nothing AndAlso Format.StartsWith("d", StringComparison.OrdinalIgnoreCase)) Then
                Return parts(0) & "/" & parts(1) & "/" & parts(2)
            End If
            Return parts(1) & "/" & parts(0) & "/" & parts(2)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


End Class
