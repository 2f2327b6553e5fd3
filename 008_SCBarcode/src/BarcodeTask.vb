''' <summary>
''' Keeps the work for one image: its path, a list of read options that say which barcode types to
''' look for and where, and a list of results found. Callers add entries with AddReadOption and
''' AddResult. They read them back by index through GetReadOption and GetResult, which copy the
''' stored values into an object the caller supplies instead of handing out the stored one.
''' SaveToFile writes the path and both lists as a Task XML document. ReadFromFile clears both lists
''' and rebuilds them from such a file, so a saved task can be loaded back. Public methods return 0
''' on success and -1 on a rejected index or empty type, or on a missing file or Task root.
''' </summary>
Public Class BarcodeTask

    ''' <summary>
    ''' Read options in the order added; the index taken by GetReadOption and SetReadOptionRegion is
    ''' the zero-based position here.
    ''' </summary>
    Private m_lBarcodeReadOptions As List(Of BarcodeReadOption)

    ''' <summary>
    ''' Results in the order added or read from file; GetResult uses the same zero-based indexing.
    ''' </summary>
    Private m_lBarcodeResult As List(Of BarcodeResult)

    ''' <summary>
    ''' Starts as an empty string; SaveToFile writes it as the text of the ImageFilePath element.
    ''' </summary>
    Private m_strImageFilePath As String

    Public Sub New()
        m_lBarcodeReadOptions = New List(Of BarcodeReadOption)()
        m_lBarcodeResult = New List(Of BarcodeResult)()
        m_strImageFilePath = ""
    End Sub

    Public ReadOnly Property OptionCount() As Integer
        Get
            Return m_lBarcodeReadOptions.Count
        End Get
    End Property

    Public ReadOnly Property ResultCount() As Integer
        Get
            Return m_lBarcodeResult.Count
        End Get
    End Property


    Public Property ImageFilePath() As String
        Get
            Return m_strImageFilePath
        End Get
        Set(value As String)
            m_strImageFilePath = value
        End Set
    End Property


    ''' <summary>
    ''' Builds a new option and appends it, so its index equals OptionCount before the call. An
    ''' empty type returns -1 and adds nothing. The region defaults to all zeros, which IsRegionSet
    ''' treats as no region.
    ''' </summary>
    Public Function AddReadOption(ByVal strType As String, Optional iLeft As Integer = 0, Optional iTop As Integer = 0, Optional iRight As Integer = 0, Optional iBottom As Integer = 0) As Integer
        Dim iResult As Integer = -1
        If strType.Length > 0 Then
            Dim aReadOption As BarcodeReadOption = New BarcodeReadOption()
            aReadOption.BarcodeType = strType
            aReadOption.SetRegion(iLeft, iTop, iRight, iBottom)
            m_lBarcodeReadOptions.Add(aReadOption)
            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Appends a result built from the given values. As with options, an empty type returns -1 and
    ''' adds nothing, and the region is stored as given with no check that right exceeds left.
    ''' </summary>
    Public Function AddResult(ByVal strType As String, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer, ByVal strBarcodeText As String, ByVal strBarcodeBinaryData As String) As Integer
        Dim iResult As Integer = -1
        If strType.Length > 0 Then
            m_lBarcodeResult.Add(New BarcodeResult(strType, iLeft, iTop, iRight, iBottom, strBarcodeText, strBarcodeBinaryData))
            iResult = 0
        End If
        Return iResult
    End Function


    ''' <summary>
    ''' Copies the option at iIndex into aReadOption, which the caller must create beforehand
    ''' because only its properties are set. An index outside 0 to OptionCount - 1 returns -1.
    ''' </summary>
    Public Function GetReadOption(ByVal iIndex As Integer, ByRef aReadOption As BarcodeReadOption) As Integer
        Dim iResult As Integer = -1
        If (iIndex >= 0 And iIndex < m_lBarcodeReadOptions.Count) Then
            Dim aOptionInList As BarcodeReadOption
            aOptionInList = m_lBarcodeReadOptions.Item(iIndex)
            aReadOption.BarcodeType = aOptionInList.BarcodeType
            ' The region is copied only when the stored one has positive width and height;
            ' otherwise aReadOption keeps the region it already had. For example, a stored left 30
            ' and right 10 is not copied, so a fresh option passed in still reports 0, 0, 0, 0.
            If (aOptionInList.IsRegionSet()) Then
                Dim iLeft, iTop, iRight, iBottom As Integer
                iLeft = 0
                iTop = 0
                iRight = 0
                iBottom = 0
                aOptionInList.GetRegion(iLeft, iTop, iRight, iBottom)
                aReadOption.SetRegion(iLeft, iTop, iRight, iBottom)
            End If

            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Same copy-out pattern as GetReadOption, but every field, the region included, is copied
    ''' without conditions; aResult must already exist.
    ''' </summary>
    Public Function GetResult(ByVal iIndex As Integer, ByRef aResult As BarcodeResult) As Integer
        Dim iResult As Integer = -1
        If (iIndex >= 0 And iIndex < m_lBarcodeResult.Count) Then
            Dim aResultInList As BarcodeResult
            aResultInList = m_lBarcodeResult.Item(iIndex)
            aResult.BarcodeText = aResultInList.BarcodeText
            aResult.BarcodeType = aResultInList.BarcodeType

            Dim iLeft, iTop, iRight, iBottom As Integer
            iLeft = 0
            iTop = 0
            iRight = 0
            iBottom = 0
            aResultInList.GetRegion(iLeft, iTop, iRight, iBottom)
            aResult.SetRegion(iLeft, iTop, iRight, iBottom)
            aResult.BarcodeBinaryData = aResultInList.BarcodeBinaryData

            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Replaces the region of the stored option in place. Any values are accepted, including ones
    ''' for which IsRegionSet is False; an index out of range returns -1.
    ''' </summary>
    Public Function SetReadOptionRegion(ByVal iIndex As Integer, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer) As Integer
        Dim iResult As Integer = -1
        If (iIndex >= 0 And iIndex < m_lBarcodeReadOptions.Count) Then
            m_lBarcodeReadOptions.Item(iIndex).SetRegion(iLeft, iTop, iRight, iBottom)
            iResult = 0
        End If
        Return iResult
    End Function


    ''' <summary>
    ''' Returns 0 when the file exists and has a Task root, otherwise -1. Exceptions from loading
    ''' malformed XML are not caught and reach the caller, with both lists already emptied.
    ''' </summary>
    Public Function ReadFromFile(ByVal strXmlFilePath As String) As Integer
        Dim iResult As Integer = -1
        ' Cleared before the file checks, so a missing file or missing Task root still leaves no
        ' read options or results.
        m_lBarcodeReadOptions.Clear()
        m_lBarcodeResult.Clear()

        If System.IO.File.Exists(strXmlFilePath) Then
            Dim xDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            ' With no resolver, external resources referenced by the file, such as a DTD, are not
            ' fetched during Load.
            xDoc.XmlResolver = Nothing
            xDoc.Load(strXmlFilePath)

            ' Selecting from the document matches only a root element named Task, the name
            ' SaveToFile writes.
            Dim xRoot As System.Xml.XmlElement = CType(xDoc.SelectSingleNode("Task"), System.Xml.XmlElement)
            If (Not (xRoot) Is Nothing) Then
                Dim strSimpleValue As String = GetXmlValue(xRoot, "ImageFilePath")
                Me.ImageFilePath = strSimpleValue
            End If

            ' Without a Task root, ImageFilePath keeps its earlier value while both lists stay
            ' empty.
            If xRoot Is Nothing Then
                Return iResult
            End If

            ' Each BarcodeOption under Options becomes one read option, in document order.
            For Each xOptionRoot As System.Xml.XmlElement In xRoot.SelectNodes("Options/BarcodeOption")
                Dim strBarcodeType, strX, strY, strWidth, strHeight As String
                strBarcodeType = GetXmlValue(xOptionRoot, "Type")
                strX = GetXmlValue(xOptionRoot, "Left")
                strY = GetXmlValue(xOptionRoot, "Top")
                ' The Right and Bottom texts land in strWidth and strHeight, but they are passed
                ' on as right and bottom edges, not sizes.
                strWidth = GetXmlValue(xOptionRoot, "Right")
                strHeight = GetXmlValue(xOptionRoot, "Bottom")

                Dim iX, iY, iWidth, iHeight As Integer
                iX = 0
                iY = 0
                iWidth = 0
                iHeight = 0

                ' A missing element yields an empty string from GetXmlValue, which fails TryParse,
                ' so an absent or non-numeric coordinate becomes 0. This matches
                ' WriteXmlBarcodeOption, which leaves out zero coordinates. Text such as 12.5 also
                ' fails and gives 0.
                If Not Integer.TryParse(strX, iX) Then
                    iX = 0
                End If

                If Not Integer.TryParse(strY, iY) Then
                    iY = 0
                End If

                If Not Integer.TryParse(strWidth, iWidth) Then
                    iWidth = 0
                End If

                If Not Integer.TryParse(strHeight, iHeight) Then
                    iHeight = 0
                End If

                ' AddReadOption drops an option whose Type is missing or empty, so OptionCount can
                ' end lower than the number of BarcodeOption elements.
                Me.AddReadOption(strBarcodeType, iX, iY, iWidth, iHeight)
            Next

            ' Results are read the same way, and a result without a Type is dropped. They
            ' replace any results held before, since both lists were cleared.
            For Each xResultRoot As System.Xml.XmlElement In xRoot.SelectNodes("Results/BarcodeResult")
                Dim strBarcodeType, strX, strY, strWidth, strHeight, strBarcodeText, strBarcodeBinaryData As String
                strBarcodeType = GetXmlValue(xResultRoot, "Type")
                strX = GetXmlValue(xResultRoot, "Left")
                strY = GetXmlValue(xResultRoot, "Top")
                strWidth = GetXmlValue(xResultRoot, "Right")
                strHeight = GetXmlValue(xResultRoot, "Bottom")
                strBarcodeText = GetXmlValue(xResultRoot, "BarcodeText")
                ' BarcodeText and BarcodeBinaryData are kept as the raw strings found; an absent
                ' element gives an empty string.
                strBarcodeBinaryData = GetXmlValue(xResultRoot, "BarcodeBinaryData")

                Dim iX, iY, iWidth, iHeight As Integer
                iX = 0
                iY = 0
                iWidth = 0
                iHeight = 0

                If Not Integer.TryParse(strX, iX) Then
                    iX = 0
                End If

                If Not Integer.TryParse(strY, iY) Then
                    iY = 0
                End If

                If Not Integer.TryParse(strWidth, iWidth) Then
                    iWidth = 0
                End If

                If Not Integer.TryParse(strHeight, iHeight) Then
                    iHeight = 0
                End If

                Me.AddResult(strBarcodeType, iX, iY, iWidth, iHeight, strBarcodeText, strBarcodeBinaryData)
            Next

            ' Reached whenever a Task root exists, even if it held no options or results.
            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Builds a fresh document from the current state and writes it to strXmlFilePath, replacing
    ''' any existing file. The return value is always 0; errors from Save are thrown rather than
    ''' returned.
    ''' </summary>
    Public Function SaveToFile(ByVal strXmlFilePath As String) As Integer
        Dim iResult As Integer = -1
        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        Dim xTask As System.Xml.XmlNode = (xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "Task", ""))
        Dim xOptions As System.Xml.XmlNode = (xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "Options", ""))
        Dim xResults As System.Xml.XmlNode = (xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "Results", ""))
        Dim xImageFilePath As System.Xml.XmlNode = (xmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "ImageFilePath", ""))

        ' The name argument of a text node does not appear in the output; only its Value, the
        ' image path, is written.
        Dim xImageFilePath_text As System.Xml.XmlNode = (xmlDoc.CreateNode(System.Xml.XmlNodeType.Text, "test", ""))
        xImageFilePath_text.Value = Me.ImageFilePath
        xImageFilePath.AppendChild(xImageFilePath_text)
        xTask.AppendChild(xImageFilePath)

        ' Each option is copied out through GetReadOption before writing. An option whose region
        ' is not positive in both directions is therefore written with all-zero edges, which the
        ' writer then leaves out.
        For i = 0 To m_lBarcodeReadOptions.Count - 1
            Dim aReadOption As BarcodeReadOption = New BarcodeReadOption()
            If 0 = Me.GetReadOption(i, aReadOption) Then
                WriteXmlBarcodeOption(xmlDoc, xOptions, aReadOption)
            End If
            aReadOption = Nothing
        Next

        For j = 0 To m_lBarcodeResult.Count - 1
            Dim aBarcodeResult As BarcodeResult = New BarcodeResult()
            If 0 = Me.GetResult(j, aBarcodeResult) Then
                WriteXmlBarcodeResult(xmlDoc, xResults, aBarcodeResult)
            End If
        Next

        ' These are attached after ImageFilePath, giving the child order ImageFilePath, Options,
        ' Results. Options and Results are written even when empty, so ReadFromFile finds no
        ' entries rather than failing.
        xTask.AppendChild(xOptions)
        xTask.AppendChild(xResults)
        xmlDoc.AppendChild(xTask)
        xmlDoc.Save(strXmlFilePath)
        iResult = 0
        Return iResult
    End Function

    ''' <summary>
    ''' Appends one BarcodeResult element under xRoot with all seven children: Type, Left, Top,
    ''' Right, Bottom, BarcodeText and BarcodeBinaryData. Zero edges are written too, unlike in
    ''' options. Returns 0.
    ''' </summary>
    Private Function WriteXmlBarcodeResult(ByRef xDoc As System.Xml.XmlDocument, ByRef xRoot As System.Xml.XmlNode, ByVal aResult As BarcodeResult) As Integer
        Dim iResult As Integer = -1

        Dim xBarcodeResult As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "BarcodeResult", "")

        Dim xType As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Type", "")
        Dim xLeft As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Left", "")
        Dim xTop As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Top", "")
        Dim xRight As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Right", "")
        Dim xBottom As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Bottom", "")
        Dim xBarcodeText As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "BarcodeText", "")
        Dim xBarcodeBinaryData As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "BarcodeBinaryData", "")

        Dim xType_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xType_text.Value = aResult.BarcodeType
        Dim xBarcodeText_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xBarcodeText_text.Value = aResult.BarcodeText
        Dim xBarcodeBinaryData_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xBarcodeBinaryData_text.Value = aResult.BarcodeBinaryData

        Dim iX, iY, iWidth, iHeight As Integer
        iX = 0
        iY = 0
        iWidth = 0
        iHeight = 0
        aResult.GetRegion(iX, iY, iWidth, iHeight)

        Dim xLeft_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        ' Assigning an Integer to the String Value relies on VB's implicit conversion, so 25 is
        ' written as the text 25, which Integer.TryParse reads back.
        xLeft_text.Value = iX
        Dim xTop_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xTop_text.Value = iY
        Dim xRight_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xRight_text.Value = iWidth
        Dim xBottom_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xBottom_text.Value = iHeight

        xLeft.AppendChild(xLeft_text)
        xTop.AppendChild(xTop_text)
        xRight.AppendChild(xRight_text)
        xBottom.AppendChild(xBottom_text)
        xType.AppendChild(xType_text)
        xBarcodeText.AppendChild(xBarcodeText_text)
        xBarcodeBinaryData.AppendChild(xBarcodeBinaryData_text)

        ' ReadFromFile finds these children by name, so their order here does not affect reading.
        xBarcodeResult.AppendChild(xType)
        xBarcodeResult.AppendChild(xLeft)
        xBarcodeResult.AppendChild(xTop)
        xBarcodeResult.AppendChild(xRight)
        xBarcodeResult.AppendChild(xBottom)
        xBarcodeResult.AppendChild(xBarcodeText)
        xBarcodeResult.AppendChild(xBarcodeBinaryData)
        xRoot.AppendChild(xBarcodeResult)

        iResult = 0

        Return iResult
    End Function

    ''' <summary>
    ''' Appends one BarcodeOption element holding Type and only the edges that are not zero, then
    ''' returns 0.
    ''' </summary>
    Private Function WriteXmlBarcodeOption(ByRef xDoc As System.Xml.XmlDocument, ByRef xRoot As System.Xml.XmlNode, ByVal aOption As BarcodeReadOption) As Integer
        Dim iResult As Integer = -1
        Dim xBarcodeOption As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "BarcodeOption", "")
        Dim xType As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Type", "")
        Dim xLeft As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Left", "")
        Dim xTop As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Top", "")
        Dim xRight As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Right", "")
        Dim xBottom As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Element, "Bottom", "")
        Dim xType_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xType_text.Value = aOption.BarcodeType

        Dim iX, iY, iWidth, iHeight As Integer
        iX = 0
        iY = 0
        iWidth = 0
        iHeight = 0
        aOption.GetRegion(iX, iY, iWidth, iHeight)

        Dim xLeft_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xLeft_text.Value = iX
        Dim xTop_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xTop_text.Value = iY
        Dim xRight_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xRight_text.Value = iWidth
        Dim xBottom_text As System.Xml.XmlNode = xDoc.CreateNode(System.Xml.XmlNodeType.Text, "", "")
        xBottom_text.Value = iHeight


        xLeft.AppendChild(xLeft_text)
        xTop.AppendChild(xTop_text)
        xRight.AppendChild(xRight_text)
        xBottom.AppendChild(xBottom_text)
        xType.AppendChild(xType_text)
        xBarcodeOption.AppendChild(xType)
        ' Each zero edge is left out. For left 0, top 15, right 200, bottom 90 the element holds
        ' Type, Top, Right and Bottom, and ReadFromFile restores left as 0 from the missing
        ' element.
        If Not (iX = 0) Then
            xBarcodeOption.AppendChild(xLeft)
        End If
        If Not (iY = 0) Then
            xBarcodeOption.AppendChild(xTop)
        End If
        If Not (iWidth = 0) Then
            xBarcodeOption.AppendChild(xRight)
        End If
        If Not (iHeight = 0) Then
            xBarcodeOption.AppendChild(xBottom)
        End If
        xRoot.AppendChild(xBarcodeOption)
        iResult = 0
        Return iResult
    End Function

    ''' <summary>
    ''' Returns the Value of the first child of the first node that strXPath matches under xElement.
    ''' It returns an empty string when the element, the match or that child is missing. For an
    ''' element holding plain text this is the text; if the first child is an element, its Value is
    ''' Nothing, which also gives an empty string. A path matching an attribute would make the cast
    ''' to XmlElement throw.
    ''' </summary>
    Private Function GetXmlValue(ByRef xElement As System.Xml.XmlElement, ByVal strXPath As String) As String
        Dim strResult As String = ""
        If Not (xElement Is Nothing) Then
            Dim xRoot As System.Xml.XmlElement = CType(xElement.SelectSingleNode(strXPath), System.Xml.XmlElement)
            If Not (xRoot Is Nothing) Then
                If Not (xRoot.FirstChild() Is Nothing) Then
                    ' Checking for Nothing keeps the result a real string, so callers can use
                    ' Length and TryParse on it directly.
                    If Not (xRoot.FirstChild().Value Is Nothing) Then
                        strResult = xRoot.FirstChild().Value
                    End If
                End If
            End If
        End If
        Return strResult
    End Function

End Class
