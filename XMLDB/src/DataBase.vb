' Stores .NET objects in XML files, one file per type name under MyDataBase.DATAPATH, each file
' holding a "MyData" root with one child element per record. ObjectPara reads an object's public
' properties by reflection and supplies its type name and key value. XmlDataBase serializes
' records with XmlSerializer, finds them with XPath on the ObjKey child element, and saves the
' whole file after each change. MyDataBase forwards shared calls to one shared DataBase, which
' exists only after its constructor runs or DATAPATH is assigned.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Insert, Update, Delete and DeleteAll return counts or 1/0 flags, never raising on "not found";
''' Select returns the default of T when nothing matches.
''' </summary>
Public Interface DataBase
    Function Insert(Of T)(_t As T) As Integer
    Function Insert(Of T)(_t As IList(Of T)) As Integer
    Function [Select](Of T)(name As String) As T
    Function [Select](Of T)(progerty As String, v As String) As List(Of T)
    Function SelectAll(Of T)() As List(Of T)
    Function Update(Of T)(_t As T, key As String) As Integer
    Function Update(Of T)(_t As T) As Integer
    Function Delete(Of T)(_t As T) As Integer
    Function DeleteAll(Of T)() As Integer
    Sub CreateData(path As String)
End Interface
''' <summary>
''' 对象解析类
''' 1.数组类型请使用FLOATS,INTS等
''' </summary>
''' <typeparam name="T"></typeparam>
Public Class ObjectPara(Of T)
    ''' <summary>
    ''' cols, values and info are parallel arrays: index i of each refers to the same property.
    ''' </summary>
    Public ObjName As String ' 对象类型名称
    Public cols() As String ' 字段数组
    Public values() As String ' 值数组
    Public info() As System.Reflection.PropertyInfo ' 属性信息数组
    Public objtype As Type ' 当前对象类型
    Public obj As T ' 当前对象
    ''' <summary>
    ''' 设置值
    ''' 1.数组类型请使用FLOATS,INTS等
    ''' </summary>
    ''' <param name="values"></param>
    ''' <returns></returns>
    Public Function GetObject(values() As String) As T
        ' Writes into the instance held by obj, so obj must be set; values(i) is applied to the
        ' property named cols(i).
        Dim result As T = obj
        Dim i As Integer = 0
        While (i < info.Length)
            If (objtype.GetProperty(cols(i)).PropertyType.IsArray) Then
                Dim propType As Type = objtype.GetProperty(cols(i)).PropertyType
                ' Array text is comma separated: "1,2,3" on an Integer() property becomes {1, 2,
                ' 3}. An empty string splits into one empty item, which Integer.Parse and
                ' Single.Parse reject with an exception.
                Dim valuearr() As String = values(i).Split(",")
                If propType Is GetType(String()) Then
                    info(i).SetValue(result, valuearr, Nothing)
                ElseIf propType Is GetType(Integer()) Then
                    Dim objarr(valuearr.Length - 1) As Integer
                    Dim j As Integer = 0
                    While (j < objarr.Length)
                        objarr(j) = Integer.Parse(valuearr(j))
                        ' Only increments j; the Math.Max result is discarded.
                        Math.Max(Threading.Interlocked.Increment(j), j - 1)
                    End While
                    info(i).SetValue(result, objarr, Nothing)
                ElseIf propType Is GetType(Single()) Then
                    Dim objarr(valuearr.Length - 1) As Single
                    Dim j As Integer = 0
                    While (j < objarr.Length)
                        objarr(j) = Single.Parse(valuearr(j))
                        Math.Max(Threading.Interlocked.Increment(j), j - 1)
                    End While
                    info(i).SetValue(result, objarr, Nothing)
                End If
            Else
                ' Convert.ChangeType uses the current culture, so number and date text must match
                ' it. Array properties other than String(), Integer() and Single() are left
                ' unchanged.
                info(i).SetValue(result, Convert.ChangeType(values(i), info(i).PropertyType), Nothing)
            End If
            Math.Max(Threading.Interlocked.Increment(i), i - 1)
        End While
        Return result
    End Function
    Public Sub New()
        AnalyzeObject()
    End Sub
    Public Sub New(obj As T)
        Me.obj = obj
        AnalyzeObject()
    End Sub
    ''' <summary>
    ''' Uses the runtime type when an instance is given, so a derived object maps to its own type
    ''' name and file.
    ''' </summary>
    Public Sub AnalyzeObject()
        If (obj IsNot Nothing) Then
            objtype = obj.GetType
        Else
            objtype = GetType(T)
        End If
        ObjName = objtype.Name
        info = objtype.GetProperties
        ' values stays all Nothing when no instance was given; only cols is filled then.
        ReDim cols(info.Length - 1), values(info.Length - 1)

        Dim i As Integer = 0
        While (i < info.Length)
            cols(i) = info(i).Name
            Dim joined As String = ""
            If (Me.obj IsNot Nothing) Then
                If (objtype.GetProperty(cols(i)).PropertyType.IsArray) Then
                    If (objtype.GetProperty(cols(i)).GetValue(Me.obj, Nothing) IsNot Nothing) Then
                        Dim propType As Type = objtype.GetProperty(cols(i)).PropertyType
                        If propType Is GetType(String()) Then
                            Dim objarr() As String = TryCast(objtype.GetProperty(cols(i)).GetValue(Me.obj, Nothing), String())
                            If (objarr IsNot Nothing) Then
                                For Each item In objarr
                                    ' Joins with commas, the reverse of the split in GetObject:
                                    ' {1, 2} becomes "1,2".
                                    joined += item + ","
                                Next
                                joined = joined.TrimEnd(","c)
                            End If
                        ElseIf propType Is GetType(Integer()) Then
                            Dim objarr() As Integer = TryCast(objtype.GetProperty(cols(i)).GetValue(Me.obj, Nothing), Integer())
                            If (objarr IsNot Nothing) Then
                                For Each item In objarr
                                    joined &= item & ","
                                Next
                                joined = joined.TrimEnd(","c)
                            End If
                        ElseIf propType Is GetType(Single()) Then
                            Dim objarr() As Single = TryCast(objtype.GetProperty(cols(i)).GetValue(Me.obj, Nothing), Single())
                            If (objarr IsNot Nothing) Then
                                For Each item In objarr
                                    joined &= item & ","
                                Next
                                joined = joined.TrimEnd(","c)
                            End If
                        End If
                    End If
                Else
                    ' Convert.ToString turns a Nothing property into an empty string.
                    joined = Convert.ToString(objtype.GetProperty(cols(i)).GetValue(Me.obj, Nothing))
                End If
                values(i) = joined
            End If
            Math.Max(Threading.Interlocked.Increment(i), i - 1)
        End While

    End Sub
    ''' <summary>
    ''' The type must have a public property named col; the raw value is returned, not its string
    ''' form.
    ''' </summary>
    Public Function GetKeyValue(col As String) As Object
        Return objtype.GetProperty(col).GetValue(obj, Nothing)
    End Function
End Class
''' <summary>
''' XML数据库类
''' </summary>
Public Class XmlDataBase
    Implements DataBase

    ''' <summary>
    ''' Name of the root element of every data file; ReadFile and CreateData create it and every
    ''' query starts from it.
    ''' </summary>
    Private Myroot As String = "MyData"
    ''' <summary>
    ''' Property whose value identifies a record when inserting, updating and deleting.
    ''' </summary>
    Public Shared ObjectKey As String = "ObjKey"
    ''' <summary>
    ''' 检查目录
    ''' </summary>
    ''' <param name="path"></param>
    Private Sub CheckPath(path As String)
        If My.Computer.FileSystem.DirectoryExists(path) = False Then ' 检查目录是否存在
            Directory.CreateDirectory(path) '不存在则建立
        End If
    End Sub
    ' 读取一个文件
    ' 如果不存在则自动创建
    Private Function ReadFile(fn As String) As XmlDocument
        Dim result As New XmlDocument
        ' With no resolver, external DTDs and entities in a loaded file are not fetched.
        result.XmlResolver = Nothing
        If My.Computer.FileSystem.FileExists(fn) Then
            result.Load(fn)
        Else
            Dim dec As XmlDeclaration = result.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            Dim node As XmlNode = result.CreateElement(Myroot)
            result.AppendChild(dec)
            result.AppendChild(node)
            result.Save(fn)
        End If
        Return result
    End Function
    ''' <summary>
    ''' 构造函数
    ''' </summary>
    ''' <param name="path">数据库所在路径</param>
    Public Sub New(path As String)
        ' Only makes sure the directory exists; every method builds its file path from
        ' MyDataBase.DATAPATH, not from this argument.
        CheckPath(path)
    End Sub
    ''' <summary>
    ''' 创建一个XML文件
    ''' </summary>
    ''' <param name="path">XML所在路径</param>
    Public Sub CreateData(path As String) Implements DataBase.CreateData
        ' Same skeleton as ReadFile makes, but Save replaces any existing file at path.
        Dim doc As New XmlDocument
        Dim dec As XmlDeclaration = doc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
        Dim node As XmlNode = doc.CreateElement(Myroot)
        doc.AppendChild(dec)
        doc.AppendChild(node)
        doc.Save(path)
    End Sub
    ''' <summary>
    ''' For objName "User", Value "5" and the default KEY this yields descendant::User[ObjKey='5'],
    ''' which compares the text of the ObjKey child element.
    ''' </summary>
    Private Function GetXpath(objName As String, Value As String, Optional KEY As String = "ObjKey") As String
        Return String.Format("descendant::" + objName + "[{0}={1}]", KEY, XPathLiteral(Value))
    End Function
    ''' <summary>
    ''' XPath 1.0 has no escape character, so the quote kind is chosen from the content: It's
    ''' becomes "It's", and a'b"c becomes concat('a',"'",'b"c').
    ''' </summary>
    Private Shared Function XPathLiteral(value As String) As String
        If value Is Nothing Then value = ""
        If Not value.Contains("'") Then Return "'" + value + "'"
        If Not value.Contains("""") Then Return """" + value + """"
        Return "concat('" + value.Replace("'", "',""'"",'") + "')"
    End Function
    Public Function Insert(Of T)(obj As T) As Integer Implements DataBase.Insert
        Dim objparam As New ObjectPara(Of T)(obj)
        ' A type named User is stored in User.xml directly under DATAPATH.
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        ' The key value is converted to a string for the XPath comparison.
        Dim value As String = objparam.GetKeyValue(ObjectKey)
        Dim exist As XmlNode = root.SelectSingleNode(GetXpath(objparam.ObjName, value))
        ' An existing record with the same key blocks the insert and nothing is written.
        If exist IsNot Nothing Then
            Return 0
        End If
        Dim tempxml As New XmlDocument
        tempxml.LoadXml(XmlSerializer(obj))
        Dim newNode As XmlElement = doc.CreateElement(objparam.ObjName)
        ' FirstChild is the serialized root element because XmlSerializer omits the declaration;
        ' its children are moved under an element named after the type.
        newNode.InnerXml = tempxml.FirstChild.InnerXml
        root.AppendChild(newNode)
        doc.Save(fn)
        objparam = Nothing
        Return 1
    End Function
    ''' <summary>
    ''' 插入一个对象列
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="obj">对象</param>
    ''' <returns>插入是否成功</returns>
    Public Function Insert(Of T)(obj As IList(Of T)) As Integer Implements DataBase.Insert
        ' The file name and duplicate check come only from the first item, so an empty list throws
        ' here, and later items are appended without a key check.
        Dim objparam As New ObjectPara(Of T)(obj(0))
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        Dim value As String = objparam.GetKeyValue(ObjectKey)
        Dim exist As XmlNode = root.SelectSingleNode(GetXpath(objparam.ObjName, value))
        If exist IsNot Nothing Then
            Return 0
        End If
        For Each item In obj
            Dim tempxml As New XmlDocument
            tempxml.LoadXml(XmlSerializer(item))
            Dim newNode As XmlElement = doc.CreateElement(objparam.ObjName)
            newNode.InnerXml = tempxml.FirstChild.InnerXml
            root.AppendChild(newNode)
        Next
        ' All items are saved with a single write.
        doc.Save(fn)
        objparam = Nothing
        Return 1
    End Function
    ''' <summary>
    ''' Serializes as the declared type T with four-space indentation and CRLF line breaks.
    ''' </summary>
    Public Shared Function XmlSerializer(Of T)(OBJ As T) As String
        Dim sb As New StringBuilder()
        Dim x As New XmlSerializer(GetType(T))
        Dim writerSettings As New XmlWriterSettings()
        writerSettings.Indent = True
        writerSettings.IndentChars = CStr("    ")
        writerSettings.NewLineChars = CStr(vbCrLf)
        writerSettings.Encoding = Encoding.UTF8
        writerSettings.OmitXmlDeclaration = True
        Using writer As XmlWriter = XmlWriter.Create(sb, writerSettings)
            Dim xmlns As New XmlSerializerNamespaces()
            ' An empty prefix and namespace keep the xsi and xsd declarations off the root
            ' element.
            xmlns.Add(String.Empty, String.Empty)
            x.Serialize(writer, OBJ, xmlns)
            writer.Close()
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Records are elements named after the type, which is the root name XmlSerializer expects by
    ''' default, so a record's OuterXml reads back as T.
    ''' </summary>
    Public Shared Function XmlDeserialize(Of T)(XML As String) As T
        Using sr As New StringReader(XML)
            Dim settings As New XmlReaderSettings()
            Using reader As XmlReader = XmlReader.Create(sr, settings)
                Dim x As New XmlSerializer(GetType(T))
                Return CType(x.Deserialize(reader), T)
            End Using
        End Using
    End Function
    Public Function SelectAll(Of T)() As System.Collections.Generic.List(Of T) Implements DataBase.SelectAll
        Dim result As New List(Of T)
        ' No instance is given, so the type and file name come from GetType(T).
        Dim objparam As New ObjectPara(Of T)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        For Each o As XmlNode In root.ChildNodes
            Try
                ' A child that fails to deserialize is skipped without notice.
                result.Add(XmlDeserialize(Of T)(o.OuterXml))
            Catch ex As Exception
            End Try
        Next
        Return result
    End Function
    Public Function [Select](Of T)(Name As String) As T Implements DataBase.Select
        ' Looks up by a child element literally called Name, so T needs a Name property; the first
        ' match is returned.
        Dim found As List(Of T) = [Select](Of T)("Name", Name)
        If found.Count > 0 Then
            Return found.Item(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' pro is a child element name: pro "Age", v "30" on type User selects
    ''' descendant::User[Age='30'].
    ''' </summary>
    Public Function [Select](Of T)(pro As String, v As String) As System.Collections.Generic.List(Of T) Implements DataBase.Select
        Dim objparam As New ObjectPara(Of T)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        Dim nodelist As XmlNodeList = root.SelectNodes(GetXpath(objparam.ObjName, v, pro))
        Dim result As New List(Of T)
        If nodelist IsNot Nothing Then
            For Each o As XmlNode In nodelist
                Try
                    result.Add(XmlDeserialize(Of T)(o.OuterXml))
                Catch ex As Exception
                End Try
            Next
        End If

        Return result
    End Function
    ''' <summary>
    ''' 根据主键设置一个类的值
    ''' </summary>
    ''' <typeparam name="T">设置的对象</typeparam>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    Public Function Update(Of T)(obj As T) As Integer Implements DataBase.Update
        ' Every record whose ObjKey matches gets its content replaced with the object's serialized
        ' children; no record is added when none match.
        Dim objparam As New ObjectPara(Of T)(obj)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim value As String = objparam.GetKeyValue(ObjectKey)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        Dim UpdateListCount As Integer = 0
        Dim exist As XmlNodeList = root.SelectNodes(GetXpath(objparam.ObjName, value, "ObjKey"))
        If exist IsNot Nothing AndAlso exist.Count > 0 Then
            Dim objXml As New XmlDocument
            objXml.LoadXml(XmlSerializer(obj))
            For Each node As XmlNode In exist
                node.InnerXml = objXml.FirstChild.InnerXml
                UpdateListCount += 1
            Next
            ' The file is written only when at least one record changed.
            doc.Save(fn)
        End If
        Return UpdateListCount
    End Function
    ''' <summary>
    ''' Matches records by ObjKey like the other Update, but changes only the child element named
    ''' key, setting its text from the object's property of that name: key "Age" writes obj.Age into
    ''' each matching Age element.
    ''' </summary>
    Public Function Update(Of T)(obj As T, key As String) As Integer Implements DataBase.Update
        Dim objparam As New ObjectPara(Of T)(obj)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim value As String = objparam.GetKeyValue(ObjectKey)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        Dim UpdateListCount As Integer = 0
        Dim exist As XmlNodeList = root.SelectNodes(GetXpath(objparam.ObjName, value, "ObjKey"))
        If exist IsNot Nothing AndAlso exist.Count > 0 Then
            Dim objXml As New XmlDocument
            objXml.LoadXml(XmlSerializer(obj))
            For Each node As XmlNode In exist
                ' The matched record must already contain an element named key.
                Dim keyNode As XmlNode = node.SelectSingleNode(key)
                keyNode.InnerText = objparam.GetKeyValue(key).ToString
                UpdateListCount += 1
            Next
            doc.Save(fn)
        End If
        Return UpdateListCount
    End Function
    ''' <summary>
    ''' 删除一个对象
    ''' </summary>
    ''' <typeparam name="T">类型</typeparam>
    ''' <param name="obj">对象</param>
    ''' <returns>删除是否成功</returns>
    Public Function Delete(Of T)(obj As T) As Integer Implements DataBase.Delete
        Dim objparam As New ObjectPara(Of T)(obj)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Dim doc As XmlDocument = ReadFile(fn)
        Dim root As XmlNode = doc.SelectSingleNode(Myroot)
        Dim value As String = objparam.GetKeyValue(ObjectKey)
        ' Only the first record with the matching key is removed.
        Dim exist As XmlNode = root.SelectSingleNode(GetXpath(objparam.ObjName, value))
        If exist IsNot Nothing Then
            exist.RemoveAll()
            root.RemoveChild(exist)
            doc.Save(fn)
            Return 1
        End If
        Return 0
    End Function
    ''' <summary>
    ''' 删除所有指定的对象
    ''' </summary>
    ''' <typeparam name="T">类型</typeparam>
    ''' <returns>是否成功</returns>
    Public Function DeleteAll(Of T)() As Integer Implements DataBase.DeleteAll
        ' Removes the type's whole file; the next read recreates it empty.
        Dim objparam As New ObjectPara(Of T)
        Dim fn As String = MyDataBase.DATAPATH + "\" + objparam.ObjName + ".xml"
        Try
            If My.Computer.FileSystem.FileExists(fn) Then
                My.Computer.FileSystem.DeleteFile(fn)
                Return 1
            End If
        Catch ex As Exception

        End Try
        Return 0
    End Function
End Class
''' <summary>
''' 为内置的数据库进行操作
''' </summary>
Public Class MyDataBase
    ''' <summary>
    ''' Set only by the constructor and by the DATAPATH setter; every shared method goes through it.
    ''' </summary>
    Private Shared db As DataBase
    ''' <summary>
    ''' Data files default to the application's startup directory.
    ''' </summary>
    Private Shared _dbpath As String = Application.StartupPath
    Public Shared Property DATAPATH As String
        Get
            Return _dbpath
        End Get
        Set(value As String)
            _dbpath = value
            ' Assigning a new path also rebuilds the shared database, which creates the directory
            ' when missing.
            db = New XmlDataBase(DATAPATH)
        End Set
    End Property
    Public Sub New()
        ' Each new instance replaces the shared database for every caller.
        db = New XmlDataBase(DATAPATH)
    End Sub
    Public Shared Function Insert(Of T)(_t As T) As Integer
        Return db.Insert(_t)
    End Function

    Public Shared Function Insert(Of T)(_t As IList(Of T)) As Integer
        Return db.Insert(_t)
    End Function

    Public Shared Function [Select](Of T)(name As String) As T
        Return db.Select(Of T)(name)
    End Function

    Public Shared Function [Select](Of T)(pty As String, value As String) As List(Of T)
        Return db.Select(Of T)(pty, value)
    End Function

    Public Shared Function SelectAll(Of T)() As List(Of T)
        Return db.SelectAll(Of T)()
    End Function


    ''' <summary>
    ''' key names the property whose value is copied into matching records.
    ''' </summary>
    Public Shared Function Update(Of T)(_t As T, key As String) As Integer
        Return db.Update(_t, key)
    End Function

    Public Shared Function Update(Of T)(_t As T) As Integer
        Return db.Update(_t)
    End Function

    Public Shared Function Delete(Of T)(_t As T) As Integer
        Return db.Delete(_t)
    End Function

    Public Shared Function DeleteAll(Of T)() As Integer
        ' Deletes the file for T, clearing every stored record of that type.
        Return db.DeleteAll(Of T)()
    End Function
End Class
