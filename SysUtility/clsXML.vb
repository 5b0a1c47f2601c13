' Loads, saves, creates and edits XML files for a StartupPath folder, which the constructor
' creates when given a non-empty path. LoadXML also keeps the last loaded text in OuterXML, and
' AlterXML rewrites element text in place two levels below the root.
Imports System.IO
Imports System.Text
Imports System.Xml

''' <summary>
''' The XML setting procedure.
''' </summary>
Public Class clsXML
    Public Property StartupPath As String

    Sub New()
        Me.New("")
    End Sub

    ''' <summary>
    ''' The folder is created through modUtility, and only for a non-empty path that does not exist
    ''' yet.
    ''' </summary>
    Sub New(ByVal path As String)
        StartupPath = path
        If path <> "" AndAlso Not modUtility.ExistsDirectory(StartupPath) Then
            modUtility.CreateDirectory(StartupPath)
        End If
    End Sub

#Region "  Public XML Procedure "

    ''' <summary>
    ''' Makes sure StartupPath\Data\XML exists, but writes the file itself at xmlFileName as passed.
    ''' The new file holds only an XML declaration and an empty root element. Errors are shown in a
    ''' message box instead of being thrown.
    ''' </summary>
    Public Sub CreateXML(ByVal xmlFileName As String, ByVal rootName As String)
        Try
            Dim dataPath As String = StartupPath + "\Data\XML"
            If Not Directory.Exists(dataPath) Then Directory.CreateDirectory(dataPath)
            Dim sw As New XmlTextWriter(xmlFileName, System.Text.Encoding.GetEncoding("utf-8"))
            sw.Formatting = Formatting.Indented
            sw.WriteRaw("<?xml version=""1.0"" encoding=""utf-8"" ?>")
            sw.WriteStartElement(rootName)
            sw.WriteFullEndElement()
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing if the file is missing. Only elements exactly two levels below rootName are
    ''' matched against elementNameArry. Each match takes the text at the same index in
    ''' innerTextArry, so the arrays are parallel and a repeated name keeps the later text. rootName
    ''' is used as an XPath, and the call throws if it selects nothing.
    ''' </summary>
    Public Sub AlterXML(ByVal xmlFileName As String, ByVal rootName As String, ByVal elementNameArry As String(), ByVal innerTextArry As String())
        If My.Computer.FileSystem.FileExists(xmlFileName) Then
            Dim doc As New XmlDocument()
            doc.Load(xmlFileName)
            Dim xmlDocNodes As XmlNodeList = doc.SelectSingleNode(rootName).SelectNodes("*")
            For Each xmlDocNode As XmlNode In xmlDocNodes
                Dim xmlDocElement As XmlElement = CType(xmlDocNode, XmlElement)
                Dim nodes As XmlNodeList = xmlDocElement.SelectNodes("*")
                For Each node As XmlNode In nodes
                    Dim xmlElement As XmlElement = CType(node, XmlElement)
                    For ii As Integer = 0 To elementNameArry.Length - 1
                        If xmlElement.Name = elementNameArry(ii) Then
                            xmlElement.InnerText = innerTextArry(ii)
                        End If
                    Next
                Next
            Next
            doc.Save(xmlFileName)
        End If
    End Sub

    Public Property OuterXML As String

    ''' <summary>
    ''' Returns Nothing for a missing or unreadable file and leaves OuterXML at its previous value.
    ''' </summary>
    Public Function LoadXML(ByVal xmlFileName As String) As String
        Try
            If modUtility.ExistsFile(xmlFileName) Then
                Dim doc As New XmlDocument()
                doc.Load(xmlFileName)
                OuterXML = doc.OuterXml
                Return OuterXML
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Parses the text first, so malformed XML returns False and leaves any existing file
    ''' untouched.
    ''' </summary>
    Public Function SaveXML(ByVal xmlFileName As String, ByVal xml As String) As Boolean
        Try
            Dim doc As New XmlDocument
            doc.LoadXml(xml)
            doc.Save(xmlFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
