Imports System.Text.RegularExpressions

''' <summary>
''' Builds outgoing message text from a template and data records, and keeps the branding footer. A
''' table of placeholder rows drives the substitution. With a selected or first record, field
''' references pull that record's values; otherwise each placeholder shows its bracketed spec as a
''' preview. Bodies get the footer in plain text or HTML, and the HTML form is cached whenever the
''' plain one is set. The module also tests strings for an address and adds or updates rows in a
''' DataSet's Settings table.
''' </summary>
Module common
    Public Const copyright As String = vbCrLf + vbCrLf + vbCrLf + "Powered by SeldaRen technologies" + vbCrLf + "www.seldaren.example" + vbCrLf + "info@seldaren.example" + vbCrLf + "Anytown, Ontario" + vbCrLf + "Canada"
    Friend Property crMessageTXT() As String
        Get
            Return _crMessageTXT
        End Get
        Set(ByVal Value As String)
            _crMessageTXT = Value
            ' Rebuilding here keeps the cached HTML footer matching the text one.
            _crMessageHTML = prepareCrMessageHTML()
        End Set
    End Property
    Friend ReadOnly Property crMessageHTML() As String
        Get
            If _crMessageHTML Is Nothing Then
                _crMessageHTML = prepareCrMessageHTML()
            End If
            Return _crMessageHTML.ToString
        End Get
    End Property
    Private _crMessageTXT As String
    Dim _crMessageHTML As Object
    Private Function prepareCrMessageHTML() As String
        ' The website and address become links, and each CRLF gets a <br> after it so the breaks
        ' survive HTML rendering.
        Dim s As String = _crMessageTXT.Replace("www.seldaren.example", "<a target='_blank' href='http://www.seldaren.example'>www.seldaren.example</a>").Replace("info@seldaren.example", "<a href='mailto:info@seldaren.example'>info@seldaren.example</a>")
        Return "<script><!-- //copyright message --></script>" + vbCrLf + vbCrLf + s.Replace(vbCrLf, vbCrLf + "<br>")
    End Function
    Public Const prefixText As String = "text: "
    Public Const prefixField As String = "field: "
    ''' <summary>
    ''' Replacement rows apply in table order, each to the output of the previous one, using the
    ''' what column as the placeholder and by as its value.
    ''' </summary>
    Private Function _prepareMessage(ByVal sourceText As String, ByRef sourceTable As DataTable, ByRef replaceTable As DataTable, Optional ByVal index As Integer = -1) As String
        Dim retStr As String = sourceText
        ' An empty source table leaves index at -1, which switches to preview mode.
        If Not index >= 0 And sourceTable.Rows.Count > 0 Then index = 0 'if there is no selection just start with the first element
        Dim r As DataRow
        Dim replacement As String
        Dim fieldname As String
        For Each r In replaceTable.Rows
            replacement = r("by").ToString
            If index >= 0 Then   'process per record
                ' The text after the prefix length names the column, so "field: Email" reads
                ' Email. A null gives empty text, and other values are inserted as they stand.
                If replacement.IndexOf(prefixField) >= 0 Then
                    fieldname = replacement.Substring(Len(prefixField), replacement.Length - Len(prefixField))
                    If sourceTable.Rows(index).IsNull(fieldname) Then replacement = "" Else replacement = sourceTable.Rows(index)(fieldname).ToString
                End If
            Else
                ' In preview, "field: Email" becomes "[field: Email]".
                replacement = "[" + replacement + "]"
            End If
            ' Matching ignores case and replaces every occurrence.
            retStr = Replace(retStr, r("what").ToString, replacement, , , CompareMethod.Text)
        Next
        Return retStr
    End Function
    ''' <summary>
    ''' Subjects skip the footer.
    ''' </summary>
    Friend Function prepareMessage(ByVal isSubject As Boolean, ByVal sourceText As String, ByRef sourceTable As DataTable, ByRef replaceTable As DataTable, ByVal asHTML As Boolean, Optional ByVal index As Integer = -1) As String
        If isSubject Then
            Return _prepareMessage(sourceText, sourceTable, replaceTable, index)
        Else
            Return prepareMessage(sourceText, sourceTable, replaceTable, asHTML, index)
        End If

    End Function
    Public Function prepareMessage(ByVal sourceText As String, ByRef sourceTable As DataTable, ByRef replaceTable As DataTable, ByVal asHTML As Boolean, Optional ByVal index As Integer = -1) As String
        If asHTML Then
            Return _prepareMessage(sourceText, sourceTable, replaceTable, index) + crMessageHTML
        Else
            Return _prepareMessage(sourceText, sourceTable, replaceTable, index) + _crMessageTXT
        End If
    End Function
    Public Function isEmail(ByVal strInput As System.String) As Boolean
        Dim myRegex As System.Text.RegularExpressions.Regex
        ' IsMatch is unanchored, so a valid-looking address anywhere in the input passes.
        myRegex = New System.Text.RegularExpressions.Regex("([a-zA-Z0-9_\-\.])+@(([0-2]?[0-5]?[0-5]\.[0-2]?[0-5]?[0-5]\.[0-2]?[0-5]?[0-5]\.[0-2]?[0-5]?[0-5])|((([a-zA-Z0-9\-])+\.)+([a-zA-Z\-])+))", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)
        If myRegex.IsMatch(strInput) Then Return True Else Return False
    End Function
    Private Function escapeFilter(ByVal s As String) As String
        If s Is Nothing Then Return s
        ' Single quotes are doubled for Select filter literals, so it's becomes it''s.
        Return s.Replace("'", "''")
    End Function
    Public Sub saveASetting(ByRef ds As DataSet, ByVal Key As String, ByVal Value As String, Optional ByVal multirow As Boolean = False)

        ' Multirow keeps one row per distinct value of a key, while single-row keeps the first row
        ' per key and overwrites its value. New rows assume Key then Value column order.
        If multirow Then
            If ds.Tables("Settings").Select("Key='" + escapeFilter(Key) + "' AND Value='" + escapeFilter(Value) + "'").Length <= 0 Then
                ds.Tables("Settings").Rows.Add(New Object() {Key, Value})
            Else
                ds.Tables("Settings").Select("Key='" + escapeFilter(Key) + "' AND Value='" + escapeFilter(Value) + "'")(0)("Value") = Value
            End If
        Else
            If ds.Tables("Settings").Select("Key='" + escapeFilter(Key) + "'").Length <= 0 Then
                ds.Tables("Settings").Rows.Add(New Object() {Key, Value})
            Else
                ds.Tables("Settings").Select("Key='" + escapeFilter(Key) + "'")(0)("Value") = Value
            End If
        End If
    End Sub
End Module
