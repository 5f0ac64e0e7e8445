Module mduGLobal
    ''' <summary>
    ''' The log of the run in progress. frmMain makes a new one for each run.
    ''' </summary>
    Public _logfile As LogFile

    Public taPrc As New JaxaDataSetTableAdapters.prcTableAdapter
    Public taSmc As New JaxaDataSetTableAdapters.smcTableAdapter
    Public taSnd As New JaxaDataSetTableAdapters.sndTableAdapter
    Public taSst As New JaxaDataSetTableAdapters.sstTableAdapter
    Public taSsw As New JaxaDataSetTableAdapters.sswTableAdapter
    Public dtPrc As New JaxaDataSet.prcDataTable
    Public dtSmc As New JaxaDataSet.smcDataTable
    Public dtSnd As New JaxaDataSet.sndDataTable
    Public dtSst As New JaxaDataSet.sstDataTable
    Public dtSsw As New JaxaDataSet.sswDataTable

    Public taColorset As New mainDataSetTableAdapters.colorsetTableAdapter
    Public dtColorset As New mainDataSet.colorsetDataTable

    Private ReadOnly sjis As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' The text cut or padded with spaces to exactly byteLength bytes of Shift_JIS. A character
    ''' that would not fit whole is cut off.
    ''' </summary>
    Public Function GetSJisFixedString(ByVal text As String, ByVal byteLength As Integer) As String
        Dim result As String = ""
        For Each c As Char In text
            If sjis.GetByteCount(result & c) > byteLength Then
                Exit For
            End If
            result &= c
        Next
        Return result & Space(byteLength - sjis.GetByteCount(result))
    End Function

    ''' <summary>
    ''' Writes the text as Shift_JIS in exactly byteLength bytes, cut or padded with zero bytes.
    ''' </summary>
    Public Sub WriteByteString(ByVal fs As FileStream, ByVal text As String, ByVal byteLength As Integer)
        Dim bytes() As Byte = sjis.GetBytes(text)
        ReDim Preserve bytes(byteLength - 1)
        fs.Write(bytes, 0, byteLength)
    End Sub

    Public Sub WriteByteInt16(ByVal fs As FileStream, ByVal value As Int16)
        WriteLittleEndian(fs, BitConverter.GetBytes(value))
    End Sub

    Public Sub WriteByteInteger(ByVal fs As FileStream, ByVal value As Integer)
        WriteLittleEndian(fs, BitConverter.GetBytes(value))
    End Sub

    Public Sub WriteByteDouble(ByVal fs As FileStream, ByVal value As Double)
        WriteLittleEndian(fs, BitConverter.GetBytes(value))
    End Sub

    Private Sub WriteLittleEndian(ByVal fs As FileStream, ByVal bytes() As Byte)
        If Not BitConverter.IsLittleEndian Then
            Array.Reverse(bytes)
        End If
        fs.Write(bytes, 0, bytes.Length)
    End Sub
End Module
