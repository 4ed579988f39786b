Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Globalization
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Namespace RedactoR
Public Class BallRule
    Inherits ValidationRule
    Public Overrides Function Validate(value As Object, cultureInfo As CultureInfo) As ValidationResult
        ' Any value whose text is empty fails with the localized ZeroBall message; every other
        ' value, whitespace included, passes.
        If value.ToString = "" Then Return New ValidationResult(False, My.Resources.transl.ZeroBall)
        Return New ValidationResult(True, Nothing)
    End Function
End Class
Public Class CSettings
    ''' <summary>
    ''' Key1 is 32 bytes and IV1 is 16, which are the AES-256 key size and the 128-bit block size
    ''' RijndaelManaged uses by default. getValue and setValue share the pair, so text one writes
    ''' the other can read.
    ''' </summary>
    Dim Key1() As Byte = New Byte(31) {}
    Dim IV1() As Byte = New Byte(15) {}
    ''' <summary>
    ''' Scans tsrr.xml in the user's temp folder for an element named sName at any depth, then reads
    ''' and decrypts its text.
    ''' </summary>
    Function getValue(ByRef sKeyName As String, ByRef sName As String) As String
        Try
            Dim fn1 As New System.IO.FileInfo(Path.GetTempPath & "\tsrr.xml")
            If fn1.Exists Then
                Dim rtv As String
                Dim reader1 As New XmlTextReader(Path.GetTempPath & "\tsrr.xml")
                reader1.WhitespaceHandling = WhitespaceHandling.None
                reader1.DtdProcessing = DtdProcessing.Ignore
                reader1.XmlResolver = Nothing
                While reader1.Read
                    If reader1.NodeType = XmlNodeType.Element AndAlso reader1.Name = sName Then
                        Try
                            ' If this element's text fails to decrypt, the Catch skips it and the
                            ' scan goes on to the next element with the same name.
                            rtv = reader1.ReadString
                            rtv = Decrypt(rtv, Key1, IV1)
                            reader1.Close()
                            Return rtv
                        Catch

                        End Try

                    End If
                End While
                reader1.Close()
            End If
        Catch
        End Try
        ' Reached when the file is missing, no matching element decrypts, or the reader throws.
        Return ""
    End Function

    ''' <summary>
    ''' Stores sValue, encrypted, in the element sKeyName/sName and creates the file or element as
    ''' needed. Any failure is swallowed.
    ''' </summary>
    Public Sub setValue(ByRef sKeyName As String, ByRef sName As String, ByRef sValue As String)
        Try
            Dim ff As String = Encrypt(sValue, Key1, IV1)
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            Try
                ' A missing or malformed file leaves doc empty, so the first save starts a new
                ' document.
                doc.Load(Path.GetTempPath & "\tsrr.xml")
            Catch

            End Try

            ' Because doc is the context, this matches only a root element named sKeyName.
            Dim cfg As XmlNode = doc.SelectSingleNode(sKeyName)
            If cfg Is Nothing Then
                cfg = doc.CreateElement(sKeyName)
                doc.AppendChild(cfg)
            End If
            Dim key As XmlNode = cfg.SelectSingleNode(sName)

            If key Is Nothing Then
                key = doc.CreateElement(sName)
                key.InnerText = ff
                cfg.AppendChild(key)
            Else
                key.InnerText = ff
            End If
            doc.Save(Path.GetTempPath & "\tsrr.xml")
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' For example, a 2-character string gives 4 UTF-16 bytes, padded to one 16-byte block, which
    ''' becomes 24 Base64 characters.
    ''' </summary>
    Public Function Encrypt(plainText As String, key As Byte(), iv As Byte()) As String
        Dim algorithm As SymmetricAlgorithm = New RijndaelManaged()
        Dim transform As ICryptoTransform = algorithm.CreateEncryptor(key, iv)
        Dim inputBuffer As Byte() = System.Text.Encoding.Unicode.GetBytes(plainText)
        Dim outputBuffer As Byte() = transform.TransformFinalBlock(inputBuffer, 0, inputBuffer.Length)
        Return Convert.ToBase64String(outputBuffer)
    End Function 'Encrypt

    ''' <summary>
    ''' Reverses Encrypt step by step. It throws if the text is not Base64 or the padding does not
    ''' check out, and getValue catches that.
    ''' </summary>
    Public Function Decrypt(encryptedText As String, key As Byte(), iv As Byte()) As String
        Dim algorithm As SymmetricAlgorithm = New RijndaelManaged()
        Dim transform As ICryptoTransform = algorithm.CreateDecryptor(key, iv)
        Dim inputBuffer As Byte() = Convert.FromBase64String(encryptedText)
        Dim outputBuffer As Byte() = transform.TransformFinalBlock(inputBuffer, 0, inputBuffer.Length)
        Return System.Text.Encoding.Unicode.GetString(outputBuffer)
    End Function 'Decrypt
End Class

    Public Class NullBooleanConverter
        Implements IValueConverter
        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            ' A database null shows as False; any other value goes through CBool.
            If IsDBNull(value) Then Return False
            Return CBool(value)
        End Function
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return CBool(value)
        End Function
    End Class
End Namespace
