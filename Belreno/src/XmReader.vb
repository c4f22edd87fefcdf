Option Compare Text

Imports System.Xml

''' <summary>
''' Forward-only wrapper around one XmlReader at a time. Each repositioning closes the reader and
''' reopens the file.
''' </summary>
Public Class XmReader
    Private pRe As XmlReaderSettings = New XmlReaderSettings With {.CloseInput = True}
    Private pStream As XmlReader
    Public XMLFile As String
    Private LastElementName As String

    Public Sub OpenXmlFile(TheFile As String)      'instantiate class
        Try
            pRe.CloseInput = True
            XMLFile = TheFile

        Catch ex As Exception
            Base.LogException(ex)
        End Try
    End Sub

    Public Sub CloseXmlFile()       'close reader
        Try
            pStream.Close()
            pStream.Dispose()
            pStream = Nothing

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Stops at the first start element with this name and remembers the name for
    ''' ReinitializeAtLastElement. If no match is found, the reader is left at end of file.
    ''' </summary>
    Public Sub MoveToSection(ElementName As String)        'initialize reader at given element
        CloseStream()

        pStream = XmlReader.Create(XMLFile, pRe)

        Try

            ' Under Option Compare Text the name match ignores case.
            Do While pStream.Read
                If (pStream.NodeType = XmlNodeType.EndElement) Then      'skip end elements

                    '
                    'See if this is a start element with given name
                ElseIf (pStream.NodeType = XmlNodeType.Element) AndAlso
                    (pStream.Name = ElementName) Then

                    LastElementName = ElementName
                    Exit Sub
                End If
            Loop

        Catch ex As Exception
            CloseXmlFile()
            Base.LogException(ex, True)
        End Try

    End Sub

    Public Sub CloseStream(Optional ElementName As String = "")
        If Base.IsValidKey(pStream) = True Then
            pStream.Close()
            pStream.Dispose()
            pStream = Nothing
        End If

    End Sub
    Private Sub ReinitializeAtLastElement()       'reposition reader to last element name specified

        MoveToSection(LastElementName)


    End Sub
    Public Function ReadProperty(ElementString As String) As String     'read XML element string or reinit position if not found

        Try

            Do While pStream.Read
                If (pStream.NodeType = XmlNodeType.EndElement) Then      'skip end elements

                    '
                    'See if this is a start element with given name
                ElseIf (pStream.NodeType = XmlNodeType.Element) And
                    (pStream.Name = ElementString) Then

                    Dim retValue As String = pStream.ReadElementString
                    Return retValue

                End If
            Loop

            ' Reading past the end leaves the reader unusable, so it is re-seeked to the last
            ' named element before returning an empty string.
            ReinitializeAtLastElement()      'Read pointer past EOF so reinitialize pointer
            Return ""

        Catch ex As Exception
            pStream.Close()
            Base.LogException(ex)
            Return 1
        End Try
    End Function



    Public Sub ReadIntoControl(AttrName As String, ByRef AttrCtl As System.Windows.Forms.Control)      'assign string to control
        ' Control types are matched by their lower-cased type name. The element text is converted
        ' implicitly to each property's type.
        Dim ctlt As Type = AttrCtl.GetType          'get control type
        Dim tname As String = ctlt.Name.ToLower

        If tname = gCheckBox Then
            CType(AttrCtl, System.Windows.Forms.CheckBox).CheckState = ReadProperty(AttrName)
        ElseIf tname = gTextBox Then
            CType(AttrCtl, System.Windows.Forms.TextBox).Text = ReadProperty(AttrName)
        ElseIf tname = gRadioButton Then
            CType(AttrCtl, System.Windows.Forms.RadioButton).Checked = ReadProperty(AttrName)
        ElseIf tname = gComboBox Then
            CType(AttrCtl, System.Windows.Forms.ComboBox).SelectedIndex = ReadProperty(AttrName)
        ElseIf tname = gNumUpDown Then
            CType(AttrCtl, System.Windows.Forms.NumericUpDown).Value = CInt(ReadProperty(AttrName))
        End If
    End Sub
    Public Function ReadNext() As Boolean        'read single element of tag
        Return pStream.Read
    End Function
    Public Function CurrentValue() As String
        Return pStream.Value
    End Function
    Public Function CurrentName() As String
        Return pStream.Name
    End Function

End Class
