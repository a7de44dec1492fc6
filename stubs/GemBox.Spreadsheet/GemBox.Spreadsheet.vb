' Stand-in for GemBox.Spreadsheet for GRAPHi, reading through ExcelDataReader.
' Only the members GRAPHi calls (old 3.x instance API). Load reads every sheet into memory,
' so the file is not kept open. Rows and columns are 0-based.
Imports ExcelDataReader

Public Enum XlsxOptions
    PreserveMakeCopy
End Enum

Public Enum XlsOptions
    PreserveAll
End Enum

Public Class SpreadsheetInfo
    Private Shared sLicenseKey As String

    ''' <summary>Keeps the key only; the stand-in needs no licence.</summary>
    Public Shared Sub SetLicense(ByVal Key As String)
        sLicenseKey = Key
    End Sub
End Class

Public Class ExcelFile
    Public ReadOnly Property Worksheets As New ExcelWorksheetCollection

    Public Sub LoadXlsx(ByVal Path As String, ByVal Options As XlsxOptions)
        Load(Path)
    End Sub

    Public Sub LoadXls(ByVal Path As String, ByVal Options As XlsOptions)
        Load(Path)
    End Sub

    ''' <summary>Releases the loaded sheets; no file is held open.</summary>
    Public Sub ClosePreservedXlsx()
        Worksheets.Sheets.Clear()
    End Sub

    ' ExcelDataReader detects .xls or .xlsx by content. FileShare.ReadWrite lets a file open in Excel be read.
    Private Sub Load(ByVal Path As String)
        Worksheets.Sheets.Clear()
        Using fs As New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(fs)
                Do
                    Dim sheet As New ExcelWorksheet With {.Name = reader.Name}
                    While reader.Read()
                        Dim rowVals(reader.FieldCount - 1) As Object
                        For c As Integer = 0 To reader.FieldCount - 1
                            rowVals(c) = reader.GetValue(c)
                        Next
                        sheet.Rows.Add(rowVals)
                    End While
                    Worksheets.Sheets.Add(sheet)
                Loop While reader.NextResult()
            End Using
        End Using
    End Sub
End Class

Public Class ExcelWorksheetCollection
    Friend Sheets As New List(Of ExcelWorksheet)

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ExcelWorksheet
        Get
            Return Sheets(Index)
        End Get
    End Property

    ''' <summary>Nothing if no sheet has this name.</summary>
    Default Public ReadOnly Property Item(ByVal Name As String) As ExcelWorksheet
        Get
            Return Sheets.Find(Function(s) s.Name = Name)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Sheets.Count
        End Get
    End Property
End Class

Public Class ExcelWorksheet
    Public Property Name As String
    Friend Rows As New List(Of Object())

    ''' <summary>Any cell, also outside the used range; an empty cell has Value Nothing.</summary>
    Public ReadOnly Property Cells(ByVal Row As Integer, ByVal Column As Integer) As ExcelCell
        Get
            Dim cell As New ExcelCell
            If Row >= 0 AndAlso Row < Rows.Count AndAlso Column >= 0 AndAlso Column < Rows(Row).Length Then cell.Value = Rows(Row)(Column)
            Return cell
        End Get
    End Property

    ''' <summary>
    ''' Smallest range holding every cell with a value, as absolute 0-based indices; Nothing for an
    ''' empty sheet. Formatting without a value is not seen here, whatever IgnoreCellsWithoutValue says.
    ''' </summary>
    Public Function GetUsedCellRange(ByVal IgnoreCellsWithoutValue As Boolean) As CellRange
        Dim rng As CellRange = Nothing
        For r As Integer = 0 To Rows.Count - 1
            For c As Integer = 0 To Rows(r).Length - 1
                If Rows(r)(c) Is Nothing Then Continue For
                If rng Is Nothing Then
                    rng = New CellRange With {.FirstRowIndex = r, .FirstColumnIndex = c, .LastRowIndex = r, .LastColumnIndex = c}
                Else
                    rng.FirstColumnIndex = Math.Min(rng.FirstColumnIndex, c)
                    rng.LastColumnIndex = Math.Max(rng.LastColumnIndex, c)
                    rng.LastRowIndex = r
                End If
            Next
        Next
        Return rng
    End Function
End Class

Public Class ExcelCell
    ''' <summary>Double for numbers, String for text, Boolean, DateTime for dates; Nothing when empty.</summary>
    Public Property Value As Object
End Class

Public Class CellRange
    Public Property FirstRowIndex As Integer
    Public Property FirstColumnIndex As Integer
    Public Property LastRowIndex As Integer
    Public Property LastColumnIndex As Integer
End Class
