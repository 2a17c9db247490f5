Option Strict On

Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

''' <summary>
''' Base control whose constructor checks the host application's company name and product name. Any
''' control derived from it runs these checks as soon as it is created.
''' </summary>
Public Class LANVAFENControlBase
    Inherits UserControl

#Region "copy&paste protection code"
    ''' <summary>
    ''' The two checks are independent. Application.Exit does not return early from this
    ''' constructor, so a host that fails both checks sees the alert twice.
    ''' </summary>
    Public Sub New()
        If Not Application.CompanyName = "SeldaRen" Then
            fraudAlert()
        End If
        Dim strProductName As String = Application.ProductName
        ' The product name must equal one of two accepted values, compared exactly. Any other
        ' value, including an empty one, calls fraudAlert.
        If Not strProductName = "LANVAFEN Batch Mailer" AndAlso Not strProductName = "WEB Content Grabber" Then
            fraudAlert()
        End If
    End Sub
    ''' <summary>
    ''' Shows a message box, then throws an exception and catches it right away, so the Finally
    ''' block always reaches Application.Exit. No exception escapes to the caller.
    ''' </summary>
    Private Sub fraudAlert()
        Try
            MsgBox("Fraud alert! Application will be closed")
            Throw New Exception("Fraud alert! Application will be closed")
        Catch
        Finally
            Application.Exit()
        End Try
    End Sub
#End Region
End Class

Public Structure LANVAFENLogin_basics
    Dim Application_version, Company_name, Product_name As String
End Structure

Module HTMauthentification
    ''' <summary>
    ''' Reverses extractXML. It decrypts the Base64 text with the same key and vector, then merges
    ''' the recovered XML into ds through ReadXml. Text made with a different key or vector is
    ''' expected to fail in decryption or in XML parsing.
    ''' </summary>
    Friend Sub appendXML(ByVal strCryptedXml As String, ByRef ds As DataSet, ByVal key() As Byte, ByVal vector() As Byte)
        ds.ReadXml(New StringReader(decrypt(strCryptedXml, key, vector)))
    End Sub
    ''' <summary>
    ''' Writes ds as XML and encrypts it with crypt. When noerrors is True and an "Errors" table
    ''' exists, only that table is left out: a schema clone without it is filled from the original.
    ''' Otherwise ds itself is written.
    ''' </summary>
    Friend Function extractXML(ByRef ds As DataSet, ByVal key() As Byte, ByVal vector() As Byte, Optional ByVal noerrors As Boolean = True) As String
        Dim cloneDS As DataSet, dt As DataTable, dr As DataRow, writer As StringWriter
        If noerrors Then
            If ds.Tables.Contains("Errors") Then
                ' Clone copies the schema but no rows, which is why the loop below copies every
                ' row table by table.
                cloneDS = ds.Clone
                cloneDS.Tables.Remove("Errors")
                For Each dt In cloneDS.Tables
                    For Each dr In ds.Tables(dt.TableName).Rows
                        ' ItemArray places values by column position. This matches because the
                        ' clone has the same columns as the source table.
                        dt.Rows.Add((dr.ItemArray))
                    Next
                Next
            Else
                cloneDS = ds
            End If
        Else
            cloneDS = ds
        End If
        writer = New StringWriter
        ' WriteXml with only a writer writes data without an inline schema. On reading, appendXML
        ' relies on the target DataSet's tables or on inference.
        cloneDS.WriteXml(writer)
        writer.Flush()
        Dim strCryptedXml As String = crypt(writer.ToString, key, vector)
        writer.Close()
        writer = Nothing
        Return strCryptedXml
    End Function

    ''' <summary>
    ''' Uses the default algorithm from SymmetricAlgorithm.Create, so key and vector lengths must
    ''' suit it. The steps are text to UTF-7 bytes, then encrypt, then Base64. decrypt undoes them
    ''' in reverse order.
    ''' </summary>
    Friend Function crypt(ByVal strToCrypt As String, ByVal theKey As Byte(), ByVal theVector As Byte()) As String
        Dim symAlgorithm As System.Security.Cryptography.SymmetricAlgorithm = System.Security.Cryptography.SymmetricAlgorithm.Create
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = symAlgorithm.CreateEncryptor(theKey, theVector)
        Dim encVal() As Byte = StringToByteArray(strToCrypt)
        ' A single TransformFinalBlock call handles the whole buffer, including the final padding.
        Dim retVal() As Byte = encryptor.TransformFinalBlock(encVal, 0, encVal.Length)
        crypt = Convert.ToBase64String(retVal)
        encryptor = Nothing
        symAlgorithm = Nothing
    End Function
    Friend Function decrypt(ByVal strToDecrypt As String, ByVal theKey As Byte(), ByVal theVector As Byte()) As String
        Dim symAlgorithm As System.Security.Cryptography.SymmetricAlgorithm = System.Security.Cryptography.SymmetricAlgorithm.Create
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = symAlgorithm.CreateDecryptor(theKey, theVector)
        ' Input that is not valid Base64 throws a FormatException here, before any decryption.
        Dim encVal() As Byte = Convert.FromBase64String(strToDecrypt)
        Dim retVal() As Byte = decryptor.TransformFinalBlock(encVal, 0, encVal.Length)
        decrypt = ByteArrayToString(retVal)
        decryptor = Nothing
        symAlgorithm = Nothing
    End Function

    'For internal use
    Private Function StringToByteArray(ByRef str As String) As Byte()
        ' Must use the same encoding as ByteArrayToString, or round-tripped text will not match.
        Dim enc As New System.Text.UTF7Encoding()
        StringToByteArray = enc.GetBytes(str)
        enc = Nothing
    End Function
    'For internal use
    Private Function ByteArrayToString(ByRef bites As Byte()) As String
        Dim enc As New System.Text.UTF7Encoding()
        ByteArrayToString = New String(enc.GetChars(bites))
        enc = Nothing
    End Function
    ''' <summary>
    ''' Starts FileName through the shell, so a document opens in its associated program. It does
    ''' not wait for that program. If Start throws, the exception propagates and no value is
    ''' returned. Dispose frees the handle but leaves the started program running.
    ''' </summary>
    Friend Function ExecuteFile(ByVal FileName As String) As Boolean
        Dim ProcDownloader As New System.Diagnostics.Process
        ProcDownloader.StartInfo.FileName = FileName
        ProcDownloader.StartInfo.UseShellExecute = True
        ProcDownloader.StartInfo.RedirectStandardOutput = False
        ProcDownloader.Start()
        ExecuteFile = True
        ProcDownloader.Dispose()
    End Function

    ''' <summary>
    ''' Linear scan that stops at the first equal element. An empty array gives False, and a null
    ''' array throws in For Each.
    ''' </summary>
    Friend Function StringArrayContains(ByVal ar As String(), ByVal val As String) As Boolean
        StringArrayContains = False
        For Each st As String In ar
            If st = val Then
                Return True
            End If
        Next
    End Function
End Module
