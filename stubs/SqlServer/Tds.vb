' Part of the SQL Server stand-in: writes TDS 7.4 tokens, little-endian, into one reply.
Class Tds
    Inherits BinaryWriter

    ''' <summary>
    ''' Latin1_General, case-insensitive: the collation of every character column.
    ''' </summary>
    Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Shared ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Shared ReadOnly FirstDay As New Date(1900, 1, 1)

    Sub New()
        MyBase.New(New MemoryStream)
    End Sub

    Function Bytes() As Byte()
        Flush()
        Return CType(BaseStream, MemoryStream).ToArray
    End Function

    Sub BVarChar(text As String)
        Write(CByte(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Sub UsVarChar(text As String)
        Write(CUShort(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>
    ''' A token whose body follows its two-byte length.
    ''' </summary>
    Sub Token(id As Byte, body As Tds)
        Dim content = body.Bytes
        Write(id)
        Write(CUShort(content.Length))
        Write(content)
    End Sub

    ''' <summary>
    ''' DONE (&amp;HFD), DONEPROC (&amp;HFE) or DONEINPROC (&amp;HFF). Status bits: 1 more results
    ''' follow, 2 error, &amp;H10 the count is valid.
    ''' </summary>
    Sub Done(id As Byte, status As Integer, count As Long)
        Write(id)
        Write(CUShort(status))
        ' The current-command field is always &HC1, the value SQL Server gives for a SELECT,
        ' whatever statement the reply ends.
        Write(CUShort(&HC1))
        Write(count)
    End Sub

    Sub ErrorToken(number As Integer, message As String)
        Dim body As New Tds
        body.Write(number)
        body.Write(CByte(1))
        body.Write(CByte(16))
        body.UsVarChar(message)
        body.BVarChar("StandIn")
        body.BVarChar("")
        body.Write(1)
        Token(&HAA, body)
    End Sub

    Sub EnvChange(type As Byte, newValue As String, oldValue As String)
        Dim body As New Tds
        body.Write(type)
        body.BVarChar(newValue)
        body.BVarChar(oldValue)
        Token(&HE3, body)
    End Sub

    Sub CollationChange()
        Dim body As New Tds
        body.Write(CByte(7))
        body.Write(CByte(Collation.Length))
        body.Write(Collation)
        body.Write(CByte(0))
        Token(&HE3, body)
    End Sub

    ''' <summary>
    ''' The TYPE_INFO of a column of the given SQL Server type.
    ''' </summary>
    Sub TypeInfo(type As String)
        Select Case type
            Case "int" : Write(New Byte() {&H26, 4})
            Case "bigint" : Write(New Byte() {&H26, 8})
            Case "bit" : Write(New Byte() {&H68, 1})
            Case "datetime" : Write(New Byte() {&H6F, 8})
            Case "money" : Write(New Byte() {&H6E, 8})
            Case "float" : Write(New Byte() {&H6D, 8})
            Case Else
                Write(CByte(&HE7))
                Write(CUShort(8000))
                Write(Collation)
        End Select
    End Sub

    ''' <summary>
    ''' One column value of a ROW token; SQLite keeps dates as text.
    ''' </summary>
    Sub Value(type As String, item As Object)
        If item Is DBNull.Value Then
            If type = "nvarchar" Then Write(UShort.MaxValue) Else Write(CByte(0))
            Return
        End If
        Select Case type
            Case "int"
                Write(CByte(4))
                Write(Convert.ToInt32(item, Invariant))
            Case "bigint"
                Write(CByte(8))
                Write(Convert.ToInt64(item, Invariant))
            Case "bit"
                Write(CByte(1))
                Write(CByte(If(Convert.ToInt64(item, Invariant) <> 0, 1, 0)))
            Case "datetime"
                Dim moment = Convert.ToDateTime(item, Invariant)
                Write(CByte(8))
                Write((moment.Date - FirstDay).Days)
                Write(CUInt(Math.Round(moment.TimeOfDay.TotalMilliseconds * 0.3)))
            Case "money"
                Dim tenThousandths = CLng(Math.Round(Convert.ToDecimal(item, Invariant) * 10000))
                Write(CByte(8))
                Write(CInt(tenThousandths >> 32))
                Write(CUInt(tenThousandths And &HFFFFFFFFL))
            Case "float"
                Write(CByte(8))
                Write(Convert.ToDouble(item, Invariant))
            Case Else
                Dim text = Encoding.Unicode.GetBytes(Convert.ToString(item, Invariant))
                Write(CUShort(text.Length))
                Write(text)
        End Select
    End Sub
End Class
