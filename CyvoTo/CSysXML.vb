' Wraps one XML settings file on disk. XML_Create loads it into the shared XmlDoc, and GetElement
' and SaveElement work on that in-memory copy, so XML_Create or XML_Insert must run first.
' XML_Insert reloads the file into XmlDoc before appending, discarding unsaved in-memory changes,
' while XML_delete and XML_Edit use their own document and do not update XmlDoc. GetXmlByLine
' applies a regex to the XmlFile text rather than the DOM.
Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions

Public Class CSysXML
    Dim XmlDoc As New XmlDocument
    Public XmlFile As String
    Dim NowLab As String = "string"
    Public Sub New(ByVal File As String, ByVal tab As String)
        ' With no resolver, Load does not fetch external DTDs or entities named in the file.
        XmlDoc.XmlResolver = Nothing
        XmlFile = File
        NowLab = tab
    End Sub
    ''' <summary>
    ''' Returns True when the file loads. Otherwise the file is overwritten with an empty root and
    ''' False is returned, leaving nothing loaded.
    ''' </summary>
    Public Function XML_Create() As Boolean
        Try
            XmlDoc.Load(XmlFile)
            Return True
        Catch ex As Exception
            Dim objXmlTextWriter As XmlTextWriter = New XmlTextWriter(XmlFile, System.Text.Encoding.UTF8)
            objXmlTextWriter.WriteStartDocument()
            objXmlTextWriter.WriteStartElement("root") '创建根节点 
            objXmlTextWriter.WriteEndElement()
            objXmlTextWriter.WriteEndDocument()
            objXmlTextWriter.Flush()
            objXmlTextWriter.Close()
            Return False
        End Try
    End Function

    Public Function XML_Insert(ByVal Root As String, ByVal strName As String, ByVal Src As String, ByVal SrcStr As String, ByVal strValue As String)
        Try
            XmlDoc.Load(XmlFile)
            ' Root is an XPath and its first match becomes the parent; with no match AppendChild
            ' throws, so nothing is saved and False is returned.
            Dim parentNode As XmlNode = XmlDoc.SelectSingleNode(Root)
            Dim childNode As XmlElement = XmlDoc.CreateElement(strName)
            ' An empty Src adds no attribute; otherwise the element gets Src=SrcStr, such as an id
            ' that XML_delete and XML_Edit match on.
            If Src <> "" Then childNode.SetAttribute(Src, SrcStr)
            childNode.InnerText = strValue
            parentNode.AppendChild(childNode)
            XmlDoc.Save(XmlFile)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function XML_delete(ByVal ID As String)
        Try
            ' An empty ID shows a prompt and returns False without opening the file.
            If ID = "" Then MsgBox("请选择设置") : Return False
            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(XmlFile)
            Dim nodelist As XmlNodeList = doc.SelectSingleNode("root").ChildNodes

            For Each node As XmlNode In nodelist
                Dim xe As XmlElement = node
                ' A child with no id attribute reads as empty and so never matches a nonempty ID.
                If xe.GetAttribute("id") = ID Then
                    xe.ParentNode.RemoveChild(xe)
                End If
            Next
            doc.Save(XmlFile)
            Return True
        Catch ex As Exception
            MsgBox("信息删除失败")
            Return False
        End Try

    End Function
    Public Function XML_Edit(ByVal ID As String)
        Try
            If ID = "" Then MsgBox("请选择设置") : Return False
            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(XmlFile)
            Dim nodelist As XmlNodeList = doc.SelectSingleNode("root").ChildNodes

            For Each node As XmlNode In nodelist
                Dim xe As XmlElement = node
                If xe.GetAttribute("id") = ID Then
                    ' A matching element with no str_name child throws here, so nothing is saved
                    ' and False is returned.
                    xe.SelectSingleNode("str_name").InnerText = "CBA"
                End If
            Next
            doc.Save(XmlFile)
            Return True
        Catch ex As Exception
            MsgBox("信息删除失败")
            Return False
        End Try

    End Function


    Public Delegate Sub MyEventsEventHandler(ByVal re As String) '声明这个事件的代理
    Public Event MyEvents As MyEventsEventHandler   '声明一个事件
    Public Sub GetXmlByLine()
        Try
            Dim LS As String = "<" + NowLab + ">"
            Dim RS As String = "</" + NowLab + ">"
            Dim RegStr As String = LS + ".*" + RS
            Dim InEle As String = ""
            ' With tab "string" the pattern is <string>.*</string>; the greedy .* returns two
            ' pairs on one line as a single match.
            Dim objRegex As New Regex(LCase(RegStr))
            Dim col As MatchCollection = objRegex.Matches(XmlFile)
            '得到及纪录数组最后一个元素
            Dim MaxCt As Integer = col.Count - 1
            ' The last match is used; with none the index is -1, the lookup throws, and the empty
            ' Catch means MyEvents is not raised.
            InEle = col(MaxCt).Value
            InEle = Replace(Replace(InEle, LS, ""), RS, "")
            RaiseEvent MyEvents(InEle)
        Catch ex As Exception

        End Try



    End Sub
    Public Function GetElement(ByVal node As String, ByVal element As String) As String
        Try
            Dim XmlNode As XmlNode
            Dim XmlElement As XmlNode

            ' The // prefix finds the first node of that name anywhere in XmlDoc; element is then
            ' looked up relative to it.
            XmlNode = XmlDoc.SelectSingleNode("//" & node)
            XmlElement = XmlNode.SelectSingleNode(element)
            Return XmlElement.InnerText.ToString
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
            ' Adds an empty element of that name under the node in the file and returns "$" as the
            ' not-found marker; if the node itself is missing, the insert also fails.
            XML_Insert("//" & node, element, "", "", "")
            Return "$"
        End Try

        'node结点名 element子结点名
    End Function
    Public Function SaveElement(ByVal node As String, ByVal element As String, ByVal val As String) As Boolean
        ' Any failure, such as a missing node or element or a failed save, jumps to L0 and returns
        ' False; only an existing element is updated, never created.
        On Error GoTo L0
        Dim XmlNode As XmlNode
        Dim XmlElement As XmlNode
        XmlNode = XmlDoc.SelectSingleNode("//" & node)
        XmlElement = XmlNode.SelectSingleNode(element)

        XmlElement.InnerText = val
        XmlDoc.Save(XmlFile)
        'node结点名 element子结点名 val值
        Return True
L0:
        Return False
    End Function

End Class
