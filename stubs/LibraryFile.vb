Imports System.IO
Imports System.Xml

''' <summary>
''' Part of the stand-ins for the iTunes and Windows Media Player libraries: the XML file, named by
''' an environment variable, in which a stand-in keeps its library. A missing file is an empty
''' library; every change is written back at once.
''' </summary>
Friend Class LibraryFile
    Public ReadOnly Document As New XmlDocument
    Private ReadOnly FilePath As String

    Public Sub New(ByVal variable As String, ByVal rootName As String)
        FilePath = Environment.GetEnvironmentVariable(variable)
        If File.Exists(FilePath) Then
            Document.Load(FilePath)
        Else
            Document.AppendChild(Document.CreateElement(rootName))
        End If
    End Sub

    Public Function Elements(ByVal name As String) As List(Of XmlElement)
        Return Document.DocumentElement.SelectNodes(name).Cast(Of XmlElement).ToList()
    End Function

    Public Function Add(ByVal parent As XmlElement, ByVal name As String) As XmlElement
        Return CType(parent.AppendChild(Document.CreateElement(name)), XmlElement)
    End Function

    ''' <summary>
    ''' Writes the file in a Finally block, which the Stop button's Thread.Abort waits for: the
    ''' host program keeps its library whole when a caller's thread is stopped.
    ''' </summary>
    Public Sub Save()
        Try
        Finally
            Document.Save(FilePath)
        End Try
    End Sub
End Class

''' <summary>
''' Part of the stand-ins: an object of a stand-in library whose data is one element of the file.
''' </summary>
Public MustInherit Class LibraryElement
    Friend ReadOnly Library As LibraryFile
    Friend ReadOnly Element As XmlElement

    Friend Sub New(ByVal library As LibraryFile, ByVal element As XmlElement)
        Me.Library = library
        Me.Element = element
    End Sub

    Protected Function GetValue(ByVal name As String) As String
        Return Element.GetAttribute(name)
    End Function

    Protected Sub SetValue(ByVal name As String, ByVal value As Object)
        Element.SetAttribute(name, Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
        Library.Save()
    End Sub
End Class
