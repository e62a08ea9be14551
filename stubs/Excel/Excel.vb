' Stand-in for the Excel interop types (Microsoft.Office.Interop.Excel) that excel_out and excel_in
' use. No Excel and no COM here: a workbook is kept in memory and saved as plain text, one line a
' set cell ("cell<TAB>row<TAB>column<TAB>value") or merged range ("merge<TAB>A2:C2"); Open reads it back.
Imports System.Collections.Generic

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
        xlShared = 2
        xlExclusive = 3
    End Enum

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Version As String = "14.0"
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly openBooks As New List(Of Workbook)

        Public Function Add() As Workbook
            openBooks.Add(New Workbook)
            Return openBooks(openBooks.Count - 1)
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As Workbook = Add()
            Dim fields() As String

            For Each line As String In System.IO.File.ReadAllLines(Filename)
                fields = line.Split(ControlChars.Tab)
                If fields(0) = "cell" Then
                    book.ActiveSheet.Cells(CInt(fields(1)), CInt(fields(2))) = fields(3)
                ElseIf fields(0) = "merge" Then
                    book.ActiveSheet.Range(fields(1)).Merge()
                End If
            Next
            Return book
        End Function

        Public Sub Close()
            openBooks.Clear()
        End Sub
    End Class

    Public Class Workbook
        Public ReadOnly Property ActiveSheet As New Worksheet

        ''' <summary>
        ''' Ignores the index and returns the one sheet; Excel picks the sheet by index or name.
        ''' </summary>
        Public ReadOnly Property Worksheets(ByVal Index As Object) As Worksheet
            Get
                Return ActiveSheet
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing, _
                          Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing, _
                          Optional ByVal CreateBackup As Object = Nothing, Optional ByVal AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange)
            Dim lines As New List(Of String)

            For Each address As String In ActiveSheet.MergedRanges
                lines.Add("merge" & ControlChars.Tab & address)
            Next
            For Each cell As KeyValuePair(Of String, Object) In ActiveSheet.CellValues
                lines.Add("cell" & ControlChars.Tab & cell.Key & ControlChars.Tab & CStr(cell.Value))
            Next
            System.IO.File.WriteAllLines(CStr(Filename), lines)
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, while Excel saves the book when SaveChanges is True.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        ' Keyed "row<TAB>column".
        Friend ReadOnly CellValues As New Dictionary(Of String, Object)
        Friend ReadOnly MergedRanges As New List(Of String)

        Public Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            Get
                Return New Range(Me, RowIndex & ControlChars.Tab & ColumnIndex)
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is Range Then value = DirectCast(value, Range).Value
                CellValues(RowIndex & ControlChars.Tab & ColumnIndex) = value
            End Set
        End Property

        ''' <summary>
        ''' An address such as "A1" becomes its own key, apart from the one Cells(1, 1) uses; in
        ''' Excel both name the same cell.
        ''' </summary>
        Public Function Range(ByVal Address As String) As Range
            Return New Range(Me, Address)
        End Function
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly address As String

        Friend Sub New(ByVal sheet As Worksheet, ByVal address As String)
            Me.sheet = sheet
            Me.address = address
        End Sub

        Public Property Value As Object
            Get
                If sheet.CellValues.ContainsKey(address) Then Return sheet.CellValues(address)
                Return Nothing
            End Get
            Set(ByVal newValue As Object)
                sheet.CellValues(address) = newValue
            End Set
        End Property

        ''' <summary>
        ''' Across is ignored; in Excel, True merges each row of the range separately.
        ''' </summary>
        Public Sub Merge(Optional ByVal Across As Object = Nothing)
            If Not sheet.MergedRanges.Contains(address) Then sheet.MergedRanges.Add(address)
        End Sub
    End Class

End Namespace
