' Loads one table of data into per-column string lists and returns its columns as nullable Single
' arrays. The table comes from a delimited text file or from an Excel worksheet read through
' GemBox.Spreadsheet. Callers set Path, Sepp or ExcelMode/ExcelSheet, the row settings and Col,
' then call Load, which hands off to LoadCSV or LoadXLS. Both fill Header, Units and StrList,
' where index 0 is a made-up row-number column and data columns start at 1. GetCol converts the
' stored strings on demand, parsing with SourceCulture when LoadCSV found that the file's decimal
' separator differs from the system's. A custom source takes its headers, units and values from
' MAIN.CustomSrc instead, through SetCustom and GetCol.
Imports GemBox.Spreadsheet

Public Class cSourceFile
    Private sName, sPath As String
    Public Init As Boolean
    Private bLoaded As Boolean
    Public PreConfigured As Boolean
    Public PreConfig As cPreConfig
    ''' <summary>
    ''' Index into MAIN.Sepps that picks the field separator; LoadCSV treats 0 as comma when it
    ''' decides the decimal separator.
    ''' </summary>
    Public Sepp As Short
    Public HasHeader As Boolean
    Public HeaderRow As Integer
    Public HasUnits As Boolean
    Public UnitsRow As Integer
    ''' <summary>
    ''' File rows of the first and last data line, counted from 1; with ReadToEnd, LoadCSV
    ''' overwrites LastRow with the row of the last line it actually read.
    ''' </summary>
    Public FirstRow, LastRow As Integer
    ''' <summary>
    ''' Number of data columns; LoadCSV may lower it to the width of the header row.
    ''' </summary>
    Public Col As Integer
    Private Header() As String
    Public ExcelMode As Boolean, ExcelSheet As String
    Public ReadToEnd As Boolean
    Private Units() As String
    Private ID As Short
    Private strLabel As String
    ''' <summary>
    ''' One list per column, with index 0 holding row numbers from 1 as strings; after a completed
    ''' load every list has the same length.
    ''' </summary>
    Private StrList() As List(Of String)
    Public IsCustomSrc As Boolean
    ''' <summary>
    ''' Set by LoadCSV; when True, GetCol parses with SourceCulture instead of the current culture.
    ''' </summary>
    Private ConvCulture As Boolean
    Private SourceCulture As System.Globalization.CultureInfo

    Public Sub New(ByVal MyID As Short, Optional CustomSrc As Boolean = False)
        ID = MyID
        ' The label is one letter picked by ID from this string, so ID 1 gives "A" and ID 2 gives
        ' "B"; ID 0 gets no label.
        If ID = 0 Then strLabel = "" Else strLabel = Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", ID + 1, 1)
        Init = False
        ExcelMode = False
        IsCustomSrc = CustomSrc
        If IsCustomSrc = True Then 'Custom
            ' A custom source has no file to read, so it counts as loaded and always has header
            ' and unit rows.
            bLoaded = True
            HasUnits = True
            HasHeader = True
        Else 'normal source files
            bLoaded = False
        End If
        ConvCulture = False
    End Sub
    ''' <summary>
    ''' Copies the header and unit text of each custom array into slots 1..Col, so column i maps to
    ''' MAIN.CustomSrc.Arrays(i - 1), the same mapping GetCol uses.
    ''' </summary>
    Public Sub SetCustom()
        Col = MAIN.CustomSrc.Arrays.Count
        ReDim Header(Col), Units(Col)
        Header(0) = "<row>"
        Units(0) = "<row>"
        For i As Short = 1 To Col
            Header(i) = MAIN.CustomSrc.Arrays(i - 1).Header
            Units(i) = MAIN.CustomSrc.Arrays(i - 1).Unit
        Next
        sName = "Function-Source"
    End Sub

    ''' <summary>
    ''' Clears MAIN.NothingLoaded before the attempt, whether or not the load then succeeds.
    ''' </summary>
    Public Function Load(ReportProgr As Boolean) As Boolean
        MAIN.NothingLoaded = False
        If ExcelMode = True Then Return LoadXLS(ReportProgr) Else Return LoadCSV(ReportProgr)
    End Function

    ''' <summary>
    ''' Checks the row settings, picks the decimal culture, skips the lines before FirstRow while
    ''' picking out header and units, then reads data lines into StrList; returns False on a bad
    ''' setting, a missing file or a cancellation.
    ''' </summary>
    Private Function LoadCSV(ReportProgr As Boolean) As Boolean
        Dim SrcFile As New cFile_V3
        Dim StopAtE, CleanC, bDecIsPoint As Boolean
        Dim LineCont() As String
        Dim i, j As Integer

        Dim IsNum() As Boolean
        Dim ProgressStep As Integer

        'Das Ggf. aktivieren von StopAtE sorgt dafür das csv-Dateien geladen werden können die nur aus einer Zahlenkolonne bestehen und keinen Header besitzen
        If PreConfigured = True Then StopAtE = PreConfig.StopAtE : CleanC = PreConfig.CleanC Else StopAtE = False : CleanC = False


        bLoaded = False
        If IO.File.Exists(sPath) = False Then Return False
        ' Without ReadToEnd at least two data rows are needed: FirstRow 5 with LastRow 5 is
        ' rejected, because LastRow - FirstRow is 0.
        If FirstRow = 0 Or Col = 0 Then Return False
        If ReadToEnd = False Then
            If LastRow = 0 Or LastRow - FirstRow < 1 Then Return False
        End If

        If HasHeader = True Then
            If HeaderRow < 1 Then Return False
        Else
            HeaderRow = 0
        End If
        If HasUnits = True Then
            If UnitsRow < 1 Then Return False
        Else
            ' Without a unit row the units line points at the header line; the units read from it
            ' are blanked later.
            UnitsRow = HeaderRow
        End If
        ' Comma-separated files are taken to use a point as decimal separator. Otherwise DefDec
        ' decides: -1 follows the system, 1 means point, anything else means comma.
        If Sepp = 0 Then 'sep is COMMA
            bDecIsPoint = True
        Else


            If MAIN.Config.DefDec = -1 Then
                bDecIsPoint = MAIN.DecFromSysIsPoint()
            Else
                bDecIsPoint = (MAIN.Config.DefDec = 1)
            End If
        End If
        ' Culture conversion is turned on only when the file's separator and the system's differ;
        ' en-US parses a point and de-DE a comma, so "1,5" from a comma file on a point system
        ' becomes 1.5.
        If Not MAIN.DecFromSysIsPoint = bDecIsPoint Then
            ConvCulture = True
            If bDecIsPoint = True Then '.
                SourceCulture = New System.Globalization.CultureInfo("en-US")
            Else
                SourceCulture = New System.Globalization.CultureInfo("de-DE")
            End If
        Else
            ConvCulture = False
        End If


        SrcFile.OpenRead(sPath, MAIN.Sepps(Sepp), False, StopAtE)


        ArInit()
        ' Header and units are captured only while the lines before FirstRow are skipped, so
        ' HeaderRow and UnitsRow must both be smaller than FirstRow to be read.
        For i = 1 To FirstRow - 1
            LineCont = SrcFile.ReadLine
            If i = HeaderRow Then
                ' Col can only shrink here; ArInit reallocates Header and Units, so any values
                ' already stored from an earlier units row are discarded.
                If UBound(LineCont) < Col - 1 Then Col = UBound(LineCont) + 1 : ArInit() 'in case there are less columns as expected, use the length of the Header-row to determine the number of Columns
                For j = 1 To Col
                    Header(j) = LineCont(j - 1)
                Next
            End If
            If i = UnitsRow Then
                For j = 1 To Col
                    Units(j) = If(j <= LineCont.Length, LineCont(j - 1), "")
                Next
            End If
        Next
        If HasHeader = False Then
            For i = 1 To Col
                Header(i) = "Col_" & i
            Next
        End If
        If HasUnits = False Then
            For i = 1 To Col
                Units(i) = ""
            Next
        End If
        Header(0) = "<row>" : Units(0) = "<row>"
        'ein c am Beginn von Dateien (und vermutlich auch Einheiten) die von Redmon stammen entfernen
        If CleanC = True Then
            If HasHeader = True Then
                If Col > 0 Then
                    If Len(Header(1)) > 2 Then 'to avoid errors on short names/strings (I dunno how this string could even be shorter than 2, but whatever ;P )
                        If UCase(Left(Header(1), 2)) = "C " Then Header(1) = Right(Header(1), Len(Header(1)) - 2)
                    End If
                End If
            End If
            If HasUnits = True Then
                If Col > 0 Then
                    If Len(Units(1)) > 2 Then 'to avoid errors on short names/strings
                        If UCase(Left(Units(1), 2)) = "C " Then Units(1) = Right(Units(1), Len(Units(1)) - 2)
                    End If
                End If
            End If
        End If

        '----------------------------------------Data----------------------------------------
        Dim ProgressReportStepCount As Integer = 0
        Dim bIsFirst As Boolean = True
        ReDim IsNum(Col)
        Dim LinesReadCount As Integer = 0

        ' LastRow starts one before FirstRow and grows by one per line, so after 250 lines read
        ' from FirstRow 3 it is 252 and GetZeilAnz returns 250.
        If ReadToEnd = True Then
            LastRow = FirstRow - 1
            ProgressStep = 1000
            While Not SrcFile.EndOfFile
                LineCont = SrcFile.ReadLine
                If bIsFirst = True Then
                    bIsFirst = False
                    For i = 1 To Col
                        If i <= LineCont.Length Then IsNum(i) = IsNumeric(LineCont(i - 1))
                    Next
                End If
                LinesReadCount += 1
                StrList(0).Add(LinesReadCount.ToString)
                ' A line shorter than Col throws on the missing index, and the catch stores "" so
                ' that all lists keep the same length.
                For i = 1 To Col
                    Try
                        StrList(i).Add(LineCont(i - 1))
                    Catch ex As Exception
                        StrList(i).Add("")
                    End Try
                Next


                If ReportProgr = True Then
                    ProgressReportStepCount += 1
                    If ProgressReportStepCount = ProgressStep Then
                        ' A cancelled load closes the file and returns False with bLoaded still False.
                        If MAIN.BGref.CancellationPending Then SrcFile.Close() : Return False
                        ProgressReportStepCount = 0
                    End If
                End If
                LastRow += 1
            End While
        Else
            ' Reports about every 1% of rows but never more often than every 1000 lines: 500000
            ' rows give a step of 5000, and 20000 rows give a step of 1000.
            ProgressStep = Math.Max((LastRow - FirstRow) / 100, 1000)
            For i = FirstRow To LastRow
                LineCont = SrcFile.ReadLine

                If bIsFirst = True Then
                    bIsFirst = False
                    For j = 1 To Col
                        If j <= LineCont.Length Then IsNum(j) = IsNumeric(LineCont(j - 1))
                    Next
                End If
                LinesReadCount += 1
                StrList(0).Add(LinesReadCount.ToString)
                ' As above, fields missing from a short line or past the end of the file are stored
                ' as "".
                For j = 1 To Col
                    Try
                        StrList(j).Add(LineCont(j - 1))
                    Catch ex As Exception
                        StrList(j).Add("")
                    End Try
                Next


                If ReportProgr = True Then
                    ProgressReportStepCount += 1
                    If ProgressReportStepCount = ProgressStep Then
                        ' The percent is the position within FirstRow..LastRow; row 2505 of
                        ' 5..10005 reports 25.
                        MAIN.BGref.ReportProgress(CInt((i - FirstRow) / (LastRow - FirstRow) * 100), "")
                        If MAIN.BGref.CancellationPending Then SrcFile.Close() : Return False
                        ProgressReportStepCount = 0
                    End If
                End If

            Next
        End If

        SrcFile.Close()
        SrcFile = Nothing

        bLoaded = True
        Return True
    End Function

    ''' <summary>
    ''' Throws away any earlier data and allocates Col + 1 slots for headers, units and fresh empty
    ''' lists, with slot 0 as the row-number column.
    ''' </summary>
    Private Sub ArInit()
        Erase StrList
        ReDim Header(Col), Units(Col), StrList(Col)
        For i As Integer = 0 To Col
            StrList(i) = New List(Of String)
        Next
    End Sub

    ''' <summary>
    ''' Reads the same layout from a worksheet and picks the loader by file extension; any other
    ''' extension returns False. GemBox cell indexes start at zero, so file row r and column X are
    ''' read at r - 1 and X - 1.
    ''' </summary>
    Private Function LoadXLS(ReportProgr As Boolean) As Boolean
        bLoaded = False
        If IO.File.Exists(sPath) = False Then Return False
        If FirstRow = 0 Or LastRow = 0 Or Col = 0 Or LastRow - FirstRow < 1 Then Return False
        If HasHeader = True And HeaderRow < 1 Then Return False
        If HasUnits = True And UnitsRow < 1 Then Return False

        Dim ProgressReportStepCount As Integer = 0
        Dim ProgressStep As Integer
        Dim strLineCont As String
        Dim i As Integer 'Zeilen
        Dim X As Short 'Spalten

        Dim xlsFile As New ExcelFile
        Dim xlsSheet As ExcelWorksheet
        Select Case UCase(Tools.fEXT(sPath))
            Case "XLSX", "XLSM"
                xlsFile.LoadXlsx(sPath, XlsxOptions.PreserveMakeCopy)
            Case "XLS"
                xlsFile.LoadXls(sPath, XlsOptions.PreserveAll)
            Case Else
                Return False
        End Select
        xlsSheet = xlsFile.Worksheets(ExcelSheet)

        ReDim Header(Col), Units(Col)
        If HasHeader = True Then
            For X = 1 To Col
                strLineCont = xlsSheet.Cells(HeaderRow - 1, X - 1).Value
                ' An empty header cell becomes a single space.
                If strLineCont = Nothing Then Header(X) = " " Else Header(X) = strLineCont
            Next
        Else
            For X = 1 To Col
                Header(X) = "Col_" & X
            Next
        End If
        If HasUnits = True Then
            For X = 1 To Col
                strLineCont = xlsSheet.Cells(UnitsRow - 1, X - 1).Value
                If strLineCont = Nothing Then Units(X) = " " Else Units(X) = strLineCont
            Next
        Else
            ' Unlike LoadCSV, a sheet without a unit row reuses the header texts as units.
            For X = 1 To Col
                Units(X) = Header(X)
            Next
        End If
        Header(0) = "<row>" : Units(0) = "<row>"
        ReDim StrList(Col)
        For X = 0 To Col
            StrList(X) = New List(Of String)
        Next

        ProgressStep = Math.Max((LastRow - FirstRow) / 100, 1000)
        For i = FirstRow To LastRow
            ' Row numbers start at 1 for FirstRow, as in LoadCSV.
            StrList(0).Add(CStr(i - FirstRow + 1))
            For X = 1 To Col
                strLineCont = xlsSheet.Cells(i - 1, X - 1).Value
                StrList(X).Add(strLineCont)
            Next

            If ReportProgr = True Then
                ProgressReportStepCount += 1
                If ProgressReportStepCount = ProgressStep Then
                    MAIN.BGref.ReportProgress(CInt((i - FirstRow) / (LastRow - FirstRow) * 100), "")
                    If MAIN.BGref.CancellationPending Then xlsFile.ClosePreservedXlsx() : Return False
                    ProgressReportStepCount = 0
                End If
            End If
        Next
        xlsFile.ClosePreservedXlsx()

        bLoaded = True
        Return True
    End Function

    ''' <summary>
    ''' Only the flags and names are reset; the header, unit and data arrays stay in place.
    ''' </summary>
    Public Sub Remove() 'makes the Source available for a new file
        Init = False
        bLoaded = False
        sName = ""
        sPath = ""
    End Sub

    Public Function GetUnit(ByVal Column As Integer) As String 'returns the "unit" (2nd Header-line) for one specific column
        Return Units(Column)
    End Function
    Public Function GetHeader(ByVal Column As Integer) As String
        Return Header(Column)
    End Function
    ''' <summary>
    ''' Returns a new array with one entry per data row; a value that cannot be converted becomes
    ''' Nothing instead of failing the call. For a custom source, column 0 yields 1..ArDimMax + 1
    ''' and the other columns copy the custom array's values.
    ''' </summary>
    Public Function GetCol(ByVal Column As Integer) As Single?()
        Dim Ar() As Single?
        Dim CstmAr As cCustomArray
        Dim CmpArDimMax As Integer
        Dim AddIndex As Integer

        If IsCustomSrc = True Then
            If Column = 0 Then
                CmpArDimMax = MAIN.CustomSrc.ArDimMax
                ReDim Ar(CmpArDimMax)
                For AddIndex = 0 To CmpArDimMax
                    Ar(AddIndex) = AddIndex + 1
                Next
            Else
                CstmAr = MAIN.CustomSrc.Arrays(Column - 1)
                CmpArDimMax = CstmAr.Values.Count - 1
                ReDim Ar(CmpArDimMax)
                For AddIndex = 0 To CmpArDimMax
                    Try
                        Ar(AddIndex) = CstmAr.Values(AddIndex)
                    Catch ex As Exception
                        Ar(AddIndex) = Nothing
                    End Try
                Next
            End If
        Else
            ' The length is LastRow - FirstRow + 1, which matches the number of stored strings
            ' after a completed load.
            CmpArDimMax = LastRow - FirstRow
            ReDim Ar(CmpArDimMax)
            If ConvCulture = True Then
                For AddIndex = 0 To CmpArDimMax
                    Try
                        Ar(AddIndex) = Convert.ToSingle(StrList(Column)(AddIndex), SourceCulture)
                    Catch ex As Exception
                        Ar(AddIndex) = Nothing
                    End Try
                Next
            Else
                For AddIndex = 0 To CmpArDimMax
                    Try
                        Ar(AddIndex) = CSng(StrList(Column)(AddIndex))
                    Catch ex As Exception
                        Ar(AddIndex) = Nothing
                    End Try
                Next
            End If
        End If
        Return Ar
    End Function
    ''' <summary>
    ''' Returns -1 for a custom source and the number of data rows otherwise.
    ''' </summary>
    Public Function GetZeilAnz() As Integer
        If IsCustomSrc = True Then
            'Nothing loaded Null Counter
            Return -1
        End If

        Return LastRow - FirstRow + 1
    End Function
    Public ReadOnly Property Label() As String
        Get
            Return strLabel
        End Get
    End Property
    ''' <summary>
    ''' Gives text such as "(A) data.csv", or the full path in place of the short name when FullPath
    ''' is True; the letter comes from ID as in the constructor.
    ''' </summary>
    Default Public ReadOnly Property LegName(FullPath As Boolean) As String   'the "preffered" legend name (label+full path/label+filename) ReadOnly!
        Get
            If IsCustomSrc = True Then Return ""
            If FullPath = True Then Return "(" & Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", ID + 1, 1) & ") " & sPath Else Return "(" & Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", ID + 1, 1) & ") " & sName
        End Get
    End Property
    Public Property Path() As String
        Get
            Return sPath
        End Get
        Set(ByVal value As String)
            sPath = value
        End Set
    End Property
    Public Property ShortName() As String
        Get
            Return sName
        End Get
        Set(ByVal value As String)
            sName = value
        End Set
    End Property
    Public ReadOnly Property Loaded() As Boolean
        Get
            Return bLoaded
        End Get
    End Property
    ''' <summary>
    ''' Hands out the stored list itself, so any change the caller makes affects what GetCol
    ''' converts later.
    ''' </summary>
    Public ReadOnly Property StrRef(ByVal ColIndex As Integer) As List(Of String)
        Get
            Return StrList(ColIndex)
        End Get
    End Property
End Class
