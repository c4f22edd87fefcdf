' Saves form control values to an indented XML file. SetAFile sets the path, OpenXmFile creates
' the writer and opens the root element, WriteXmNode adds one child element per control value
' through WriteXmValue, and CloseXmlFile closes the root and the file. Every write goes through
' the writer that OpenXmFile creates, so calls must follow that order. Errors are logged, not
' raised.
Option Compare Text
Imports System.Xml
Imports System.IO

Public Class XmWriter

    Private xmlWriterSets As XmlWriterSettings = New XmlWriterSettings() With {.CloseOutput = True}
    Private theXmlWriter As XmlWriter

    Public TheStorageFile As String

    Public Sub New()
    End Sub

    Sub SetAFile(TheFile As String)
        TheStorageFile = TheFile
    End Sub

    Sub OpenXmFile()
        Try
            xmlWriterSets.Indent = True
            xmlWriterSets.NewLineOnAttributes = True
            xmlWriterSets.CloseOutput = True
            ' With CloseOutput set, Close also releases the file; NewLineOnAttributes has no
            ' effect because this class writes no attributes.
            theXmlWriter = XmlWriter.Create(TheStorageFile, xmlWriterSets)
            theXmlWriter.WriteStartDocument()
            WriteStartNode(gNodeRoot)

        Catch ex As Exception
            ' This handler passes True to the logger, unlike the others; if Create failed,
            ' theXmlWriter stays Nothing and each later write fails and is logged.
            Base.LogException(ex, True)
        End Try
    End Sub

    Sub CloseXmlFile()
        Try
            ' This closes the root opened in OpenXmFile before the document ends. Clearing
            ' TheStorageFile means SetAFile must run again before the next OpenXmFile.
            WriteEndNode()
            theXmlWriter.WriteEndDocument()
            theXmlWriter.Flush()
            theXmlWriter.Close()
            TheStorageFile = ""
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Sub WriteStartNode(ElementName As String)
        Try
            theXmlWriter.WriteStartElement(ElementName)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Sub WriteEndNode()
        Try
            theXmlWriter.WriteEndElement()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Sub WriteXmValue(ElementString As String, TheVal As Object)
        Try
            theXmlWriter.WriteElementString(ElementString, CStr(TheVal))
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Sub WriteXmNode(AttrName As String, ByRef AttrCtl As Control)
        Dim Ctltype As Type = AttrCtl.GetType
        ' Both sides of the match are lower case. The match is on the exact type name, so a
        ' control subclassed from a listed type writes nothing.
        Select Case Ctltype.Name.ToLower
            Case gCheckBox
                WriteXmValue(AttrName, CType(AttrCtl, CheckBox).CheckState)
            Case gTextBox
                WriteXmValue(AttrName, CType(AttrCtl, TextBox).Text)
            Case gNumUpDown
                WriteXmValue(AttrName, CType(AttrCtl, NumericUpDown).Value)
            Case gComboBox
                ' The selected position is stored rather than the text, so restoring it relies on
                ' the same item order.
                WriteXmValue(AttrName, CType(AttrCtl, ComboBox).SelectedIndex)
            Case gGroupBox
                WriteXmValue(AttrName, CType(AttrCtl, GroupBox).Text)
            Case gRadioButton
                WriteXmValue(AttrName, CType(AttrCtl, RadioButton).Checked.ToString)
        End Select
    End Sub


End Class

''' <summary>
''' Element name of the document root, and the lower-cased control type names that XmWriter.WriteXmNode
''' and XmReader.ReadIntoControl compare with GetType.Name.ToLower.
''' </summary>
Public Module XmKeys
    Public Const gNodeRoot As String = "Belreno"
    Public Const gCheckBox As String = "checkbox"
    Public Const gTextBox As String = "textbox"
    Public Const gNumUpDown As String = "numericupdown"
    Public Const gComboBox As String = "combobox"
    Public Const gGroupBox As String = "groupbox"
    Public Const gRadioButton As String = "radiobutton"
End Module
