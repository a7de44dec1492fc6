' Registers two preset source layouts in MAIN.PreConfig, keyed "NEM" and "CSV". Each preset gives
' a header row, the first data row and a separator choice, plus six channel configs. Within a
' preset, all channels share the same X, X-end, Y and Y-end columns and differ only in
' WidthByValCol. Only the CSV preset sets StopAtE.
Imports GemBox.Spreadsheet

Public Module NEMO
    Public Const NEMOversion As Boolean = False


    Public Sub NEMO_Init()
        Dim tmpPreconfig As cPreConfig
        Dim tmpChConfig As cChConfig
        Dim tmpKey As String

        '#############################################################################
        'Create Config for "Source"
        ' 
        '#############################################################################
        '-------------------------
        ' NEM-File
        '-------------------------
        tmpPreconfig = New cPreConfig
        tmpKey = "NEM"

        ' Data begins on the row right after the header, here 4 then 5.
        tmpPreconfig.HeaderRow = 4
        tmpPreconfig.FirstRow = 5
        tmpPreconfig.SeppID = 0 ' => Comma

        ' Channels read X from column 4 to 7 and Y from 5 to 8; their widths come from columns 33,
        ' 34, 35, 23, 14 and 17.
        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 33
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 34
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 35
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 23
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 14
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 4
        tmpChConfig.XendCol = 7
        tmpChConfig.Ycol = 5
        tmpChConfig.YendCol = 8
        tmpChConfig.WidthByValCol = 17
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        ' The preset is stored under its key once all six channels are in its list.
        MAIN.PreConfig.Add(tmpKey, tmpPreconfig)

        '-------------------------
        ' CSV-File
        '-------------------------
        tmpPreconfig = New cPreConfig
        tmpKey = "CSV"

        ' Header on row 6 and data from row 7, two rows lower than the NEM preset.
        tmpPreconfig.HeaderRow = 6
        tmpPreconfig.FirstRow = 7
        tmpPreconfig.SeppID = 0 ' => Comma
        tmpPreconfig.StopAtE = True

        ' X comes from columns 26 to 29 and Y from 27 to 30; the widths come from consecutive
        ' columns 7 through 12.
        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 7
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 8
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 9
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 10
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 11
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        tmpChConfig = New cChConfig
        tmpChConfig.Xcol = 26
        tmpChConfig.XendCol = 29
        tmpChConfig.Ycol = 27
        tmpChConfig.YendCol = 30
        tmpChConfig.WidthByValCol = 12
        tmpPreconfig.ChConfig.Add(tmpChConfig)

        MAIN.PreConfig.Add(tmpKey, tmpPreconfig)
    End Sub

End Module
