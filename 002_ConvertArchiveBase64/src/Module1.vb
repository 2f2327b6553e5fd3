' Rewrites XML archive files in place under the user's roaming application data folder, replacing
' the text of chosen elements with the Base64 form of its UTF-8 bytes. The run starts only when
' the single command-line argument is /convert. DoConvert then handles the working archive folder
' and the trash folder in the same order: top-level document files first, then page files in the
' sixteen subfolders 0 to 9 and A to F. For the working archive only, the settings file comes
' last. Every file goes through the same cycle of load, select nodes, encode with
' SerializeToBase64 and save. Nothing records that a file was converted, so a second run encodes
' the already encoded text again.
Imports System.Xml

Public Module Module1

    Sub Main()
        Dim hArgs As Integer

        ' Any count other than exactly one argument ends the program without touching files.
        ' ToUpper lets /convert, /Convert and /CONVERT all match.
        hArgs = My.Application.CommandLineArgs.Count

        If hArgs = 1 Then

            If (My.Application.CommandLineArgs.Item(0).ToUpper() = "/CONVERT") Then
                DoConvert()


            End If

        End If
    End Sub

    Private Sub DoConvert()

        Dim strWorkingDirectory As String
        Dim strTrashboxDirectory As String

        strWorkingDirectory = System.Environment.GetEnvironmentVariable("APPDATA") + "\TorriMex\Archive_000"
        strTrashboxDirectory = System.Environment.GetEnvironmentVariable("APPDATA") + "\TorriMex\Trashbox"

        ' Each folder is processed only if it exists, so a missing working archive does not keep
        ' the trash folder from being processed.
        If (System.IO.Directory.Exists(strWorkingDirectory)) Then
            Dim documents As List(Of String)
            Dim pages As List(Of String)
            Dim allDocuments() As String
            Dim aPath As String

            allDocuments = System.IO.Directory.GetFiles(strWorkingDirectory, "*.xml")
            documents = New List(Of String)

            For Each aPath In allDocuments
                ' Top-level files whose full path ends, case-sensitively, in base.xml or
                ' Settings.xml are left out here. Settings.xml has its own element layout, and any
                ' other name ending in base.xml is skipped entirely.
                If ((Not aPath.EndsWith("base.xml")) And (Not aPath.EndsWith("Settings.xml"))) Then
                    documents.Add(aPath)
                End If
            Next

            ConvertDocumentFiles(documents)

            ' The sixteen calls differ only in the subfolder name. A missing subfolder yields an
            ' empty list, and ConvertPageFiles then does nothing.
            pages = GetPageXmlFiles("0", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("1", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("2", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("3", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("4", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("5", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("6", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("7", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("8", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("9", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("A", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("B", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("C", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("D", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("E", "Archive_000")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("F", "Archive_000")
            ConvertPageFiles(pages)

            ' Only the working archive's Settings.xml is converted. In the trash folder the filter
            ' above excludes Settings.xml, and no later call picks it up.
            ConvertSettingFile(strWorkingDirectory & "\Settings.xml")
        End If

        If (System.IO.Directory.Exists(strTrashboxDirectory)) Then
            Dim documents As List(Of String)
            Dim pages As List(Of String)
            Dim allDocuments() As String
            Dim aPath As String

            allDocuments = System.IO.Directory.GetFiles(strTrashboxDirectory, "*.xml")
            documents = New List(Of String)

            For Each aPath In allDocuments
                If ((Not aPath.EndsWith("base.xml")) And (Not aPath.EndsWith("Settings.xml"))) Then
                    documents.Add(aPath)
                End If
            Next

            ConvertDocumentFiles(documents)

            pages = GetPageXmlFiles("0", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("1", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("2", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("3", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("4", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("5", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("6", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("7", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("8", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("9", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("A", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("B", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("C", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("D", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("E", "Trashbox")
            ConvertPageFiles(pages)

            pages = GetPageXmlFiles("F", "Trashbox")
            ConvertPageFiles(pages)

        End If
    End Sub

    ''' <summary>
    ''' Collects the .xml files directly inside the given subfolder of the given archive folder;
    ''' GetFiles without a search option does not descend further. When the folder does not exist it
    ''' returns a new empty list, never Nothing.
    ''' </summary>
    Private Function GetPageXmlFiles(strSubFolder As String, strArchive As String) As List(Of String)
        Dim result As New List(Of String)
        Dim strSubFolderPath As String
        Dim filesInSubFolder() As String
        Dim aFile As String
        strSubFolderPath = System.Environment.GetEnvironmentVariable("APPDATA") + "\TorriMex\" & strArchive & "\" & strSubFolder
        If System.IO.Directory.Exists(strSubFolderPath) Then
            filesInSubFolder = System.IO.Directory.GetFiles(strSubFolderPath, "*.xml")
            For Each aFile In filesInSubFolder
                result.Add(aFile)
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Encodes the Autoname and MandantenName elements under a WorkspaceSettings/Settings path. An
    ''' absent element is left alone, but the file is saved back either way. A missing file is
    ''' skipped, while malformed XML makes Load throw, and nothing here catches it, so the run ends.
    ''' </summary>
    Private Sub ConvertSettingFile(strSettingPath As String)
        If System.IO.File.Exists(strSettingPath) Then
            Dim doc As New Xml.XmlDocument
            ' Without a resolver, Load does not fetch external DTDs or entities that the file
            ' references.
            doc.XmlResolver = Nothing
            doc.Load(strSettingPath)
            Dim autoname As XmlNode
            autoname = doc.SelectSingleNode("WorkspaceSettings/Settings/Autoname")
            If (Not autoname Is Nothing) Then
                autoname.InnerText = SerializeToBase64(autoname.InnerText, "1")
            End If

            Dim mandantenname As XmlNode
            mandantenname = doc.SelectSingleNode("WorkspaceSettings/Settings/MandantenName")
            If (Not mandantenname Is Nothing) Then
                mandantenname.InnerText = SerializeToBase64(mandantenname.InnerText, "1")
            End If
            doc.Save(strSettingPath)
        End If
    End Sub

    ''' <summary>
    ''' For each page file, encodes Detail001, Detail012 and Detail051 under Page/Details.
    ''' SelectSingleNode returns only the first match, so any repeats of an element keep their text.
    ''' Every file is rewritten even if none of the three exists. An exception from Load or Save
    ''' stops the loop, leaving earlier files converted and later ones untouched.
    ''' </summary>
    Private Sub ConvertPageFiles(ByRef aListOfPageFiles As List(Of String))
        For Each aPageFile As String In aListOfPageFiles

            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(aPageFile)
            Dim detail001 As XmlNode
            detail001 = doc.SelectSingleNode("Page/Details/Detail001")
            Dim detail012 As XmlNode
            detail012 = doc.SelectSingleNode("Page/Details/Detail012")
            Dim detail051 As XmlNode
            detail051 = doc.SelectSingleNode("Page/Details/Detail051")
            If (Not detail001 Is Nothing) Then
                ' Assigning InnerText replaces all children with a single text node. An element
                ' holding nested elements is therefore flattened to its concatenated text before
                ' encoding.
                detail001.InnerText = SerializeToBase64(detail001.InnerText, "1")
            End If
            If (Not detail012 Is Nothing) Then
                detail012.InnerText = SerializeToBase64(detail012.InnerText, "1")
            End If
            If (Not detail051 Is Nothing) Then
                detail051.InnerText = SerializeToBase64(detail051.InnerText, "1")
            End If

            doc.Save(aPageFile)

        Next
    End Sub

    ''' <summary>
    ''' Encodes only the first Name element directly under a Document root and saves the file back
    ''' even when no such element exists.
    ''' </summary>
    Private Sub ConvertDocumentFiles(ByRef aListOfDocumentFiles As List(Of String))
        For Each aDocFile As String In aListOfDocumentFiles

            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(aDocFile)
            Dim name As XmlNode
            name = doc.SelectSingleNode("Document/Name")

            If (Not name Is Nothing) Then
                name.InnerText = SerializeToBase64(name.InnerText, "1")
            End If

            doc.Save(aDocFile)

        Next
    End Sub

    ''' <summary>
    ''' Reverses SerializeToBase64: with flag "1" it decodes the Base64 and reads the bytes as
    ''' UTF-8, so "YWJj" gives "abc". Invalid Base64 makes FromBase64String throw, bRet stays False
    ''' and the input is returned unchanged. Some plain words are valid Base64, however, and would
    ''' be turned into other text. Any other flag also returns the input as is.
    ''' </summary>
    Function DeSerializeFromBase64(strBase64Data As String, strEnabledFlag As String) As String
        Dim strResult As String
        Dim bRet As Boolean
        strResult = ""
        bRet = False
        If (strEnabledFlag = "1") Then
            Try
                Dim b As Byte()
                Dim resultOfConvert As String

                b = Convert.FromBase64String(strBase64Data)
                resultOfConvert = System.Text.Encoding.UTF8.GetString(b)
                strResult = resultOfConvert
                bRet = True
            Catch ex As Exception

            End Try

            If (Not bRet) Then
                strResult = strBase64Data
            End If

        Else
            strResult = strBase64Data
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' With flag "1" it returns the Base64 of the UTF-8 bytes: "abc" is bytes 61 62 63, giving
    ''' "YWJj". An empty string gives an empty string. Any other flag returns the content unchanged,
    ''' though every caller in this module passes "1".
    ''' </summary>
    Function SerializeToBase64(aContent As String, strEnabledFlag As String) As String
        If (strEnabledFlag = "1") Then
            Dim result As Byte()
            result = System.Text.Encoding.UTF8.GetBytes(aContent)
            Return Convert.ToBase64String(result)
        Else
            Return aContent
        End If
    End Function

End Module
