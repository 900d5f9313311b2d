''' <summary>
''' Builds comma-separated text from a list of D_info records, one line per record, with lines
''' joined by CRLF. The result goes back through the ReSaveStr event along with the title given to
''' the constructor; SaveList itself returns nothing. _TitArr must be assigned before SaveList is
''' called. Its codes choose which record fields follow the name on each line, and their order sets
''' the column order. An empty record list raises the event with an empty string.
''' </summary>
Public Class MySave
    Private Tem As New List(Of D_info)
    Private Tit As String
    Private TitArr As List(Of Integer)
    Public Property _TitArr As List(Of Integer)
        Get
            Return TitArr
        End Get
        Set(ByVal value As List(Of Integer))
            TitArr = value
        End Set
    End Property
    Public Event ReSaveStr(ByVal Tit As String, ByVal Con As String)
    Public Sub New(ByVal t As String, ByVal item As List(Of D_info))
        Tit = t
        Tem = item
    End Sub
    ''' <summary>
    ''' 被调用，返回转换后的字符串
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveList()
        Dim Back As String = ""
        ' Each index is passed to GetLine, so the output has as many lines as Tem has records, in
        ' list order.
        For i As Integer = 0 To Tem.Count - 1
            Dim Con As String = GetLine(i)
            ' A CRLF separator is added only from the second line on, so the text has no leading
            ' or trailing line break.
            If Back = "" Then
                Back = Con
            Else
                Back = Back + vbCrLf + Con
            End If
        Next
        RaiseEvent ReSaveStr(Tit, Back)
    End Sub
    ''' <summary>
    ''' 获取一行数据
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLine(ByVal i As Integer)
        Dim Back As String = Tem.Item(i).Dname
        Try
            For j As Integer = 0 To TitArr.Count - 1
                ' The integer code is turned into a string and then compared with the numeric Case
                ' labels through Visual Basic's implicit conversion, so "12" still matches Case
                ' 12.
                Dim ti As String = TitArr.Item(j)
                Select Case ti
                    Case 12
                        Back = Back + "," + Tem.Item(i).Action
                    Case 4
                        Back = Back + "," + Tem.Item(i).WhoisSer
                    Case 25
                        Back = Back + "," + Tem.Item(i)._Val
                    Case 8
                        Back = Back + "," + Tem.Item(i).UpTime
                    Case 21
                        Back = Back + "," + Tem.Item(i).DoStaStr
                    Case 20
                        Back = Back + "," + Tem.Item(i).Status
                    Case 2
                        Back = Back + "," + Tem.Item(i).Suffix
                    Case 7
                        Back = Back + "," + Tem.Item(i).RegTime
                    Case 24
                        Back = Back + "," + Tem.Item(i)._Price
                    Case 23
                        Back = Back + "," + Tem.Item(i)._Phone
                    Case 1
                        Back = Back + "," + Tem.Item(i).Prefix
                    Case 9
                        Back = Back + "," + Tem.Item(i).OverTime
                    Case 22
                        Back = Back + "," + Tem.Item(i).Email
                    Case 16
                        ' Using & forces string concatenation whatever the property's type.
                        Back = Back & "," & Tem.Item(i).GgSl
                    Case 18
                        Back = Back & "," & Tem.Item(i).GgPr
                    Case 17
                        Back = Back & "," & Tem.Item(i).GgFl
                    Case 10
                        Back = Back + "," + Tem.Item(i).DelTime
                    Case 5
                        Back = Back & "," & Tem.Item(i).Type
                    Case 3
                        ' Code 3 appends Dname again after the Dname that already starts the line.
                        Back = Back + "," + Tem.Item(i).Dname
                    Case 6
                        Back = Back & "," & Tem.Item(i).length
                    Case 11
                        Back = Back + "," + Tem.Item(i).IsReg
                    Case 19
                        Back = Back + "," + Tem.Item(i).Beian
                    Case 13
                        Back = Back & "," & Tem.Item(i).BdSl
                    Case 15
                        Back = Back & "," & Tem.Item(i).BdPr
                    Case 14
                        Back = Back & "," & Tem.Item(i).BdFl
                End Select
            Next
        Catch ex As Exception
            Exit Try
        End Try
        Return Back

    End Function
End Class
