' Stores and reads string settings in Run_options.xml in the application directory, as
' SessionOptions/section/key elements. OpenOptionsFile makes sure the file exists with a root
' before wrapping it in XmlSettingsFile. That class loads the whole document once and serves reads
' from memory. Each write saves the full document back.
Namespace Persistence

Public Module FileTools

    Public Function GetFileCreationTime() As Date
        ' Uses the same directory-plus-name concatenation as OpenOptionsFile, so both refer to the
        ' same file.
        Return IO.File.GetCreationTime(AppHost.NativeMethods.GetAppDirectory & "Run_options.xml")
    End Function

    ''' <summary>
    ''' Opens Run_options.xml for writing, first creating it with an empty SessionOptions root if
    ''' it is missing, since WriteValue adds sections but no root.
    ''' </summary>
    Public Function OpenOptionsFile() As XmlSettingsFile
        Dim filePath As String = AppHost.NativeMethods.GetAppDirectory & "Run_options.xml"
        If Not IO.File.Exists(filePath) Then IO.File.WriteAllText(filePath, "<SessionOptions />")
        Return New XmlSettingsFile(filePath)
    End Function

    ''' <summary>
    ''' Keeps the parsed document in memory. Reads never touch the disk again, and only WriteValue
    ''' persists changes.
    ''' </summary>
    Public Class XmlSettingsFile
        Private _document As System.Xml.XmlDocument
        Public _filePath As String

        ''' <summary>
        ''' Load errors, such as a missing file or malformed XML, are rethrown, so a caller never
        ''' gets a half-initialised instance.
        ''' </summary>
        Public Sub New(filePath As String)
            _document = New System.Xml.XmlDocument
            Try
                _filePath = filePath
                _document.Load(_filePath)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Section and key are used as XPath expressions under the SessionOptions root. For
        ''' example, ReadValue("Serial", "Port", "COM1") returns "COM1" when there is no Serial
        ''' element.
        ''' </summary>
        Public Function ReadValue(section As String, key As String, defaultValue As String) As String
            Dim value As String = defaultValue

            Try

                Dim rootNode As System.Xml.XmlNode
                rootNode = _document.SelectSingleNode("SessionOptions")
                Dim sectionNode As System.Xml.XmlNode
                sectionNode = rootNode.SelectSingleNode(section)
                Dim keyNode As System.Xml.XmlNode
                keyNode = sectionNode.SelectSingleNode(key)
                value = keyNode.InnerText

            Catch ex As Exception
                ' A missing node makes SelectSingleNode return Nothing, so the next member access
                ' throws a null reference. That expected case is recognised by its message and not
                ' logged; other errors, such as an invalid XPath, are logged.
                If ex.Message.ToLower = "object reference not set to an instance of an object." Or
                    ex.Message Like "*reference to an instance of an object*" Then

                Else
                    AppHost.NativeMethods.AppendLog("Key not found SessionOptions//" & section & "//" & key & "-->" & ex.Message)
                End If
                value = defaultValue
            Finally
                ReadValue = value
            End Try
        End Function

        ''' <summary>
        ''' Section and key elements are created when absent, so repeated writes update the one
        ''' existing key rather than duplicating it. A missing SessionOptions root makes rootNode
        ''' Nothing, which is caught, logged and returned as False.
        ''' </summary>
        Public Function WriteValue(section As String, key As String, value As String) As Boolean
            Dim rootNode As System.Xml.XmlNode
            Dim sectionNode As System.Xml.XmlNode
            Dim saved As Boolean = False
            Try
                rootNode = _document.SelectSingleNode("SessionOptions")
                sectionNode = rootNode.SelectSingleNode(section)
                If sectionNode Is Nothing Then sectionNode = rootNode.AppendChild(_document.CreateNode(System.Xml.XmlNodeType.Element, "", section, ""))
                Dim keyNode As System.Xml.XmlNode
                keyNode = sectionNode.SelectSingleNode(key)
                If keyNode Is Nothing Then
                    keyNode = _document.CreateNode(System.Xml.XmlNodeType.Element, "", key, "")
                    sectionNode.AppendChild(keyNode)
                End If
                keyNode.InnerText = value
                ' Saves the entire document on every successful write.
                _document.Save(_filePath)
                saved = True
            Catch ex As Exception
                AppHost.NativeMethods.AppendLog("SetData:" & ex.Message)
                saved = False
            Finally
                WriteValue = saved
            End Try
        End Function

    End Class

End Module

End Namespace
