Imports System.Data

''' <summary>
''' 处理程序共用的方法：分类子树、路径、排序、新行的 id、商品归类
''' </summary>
Public NotInheritable Class CatalogueLib

    ''' <summary>
    ''' 分类本身及其所有下级分类的 id（按 Path 查找），以逗号连接
    ''' </summary>
    Public Shared Function SubTree(ByVal cid As Integer) As String
        ' The category's own id comes first, so the list is not empty even when the category has
        ' no descendants.
        Dim ids As String = cid.ToString()
        ' Wrapping Path in '|' on both sides matches cid only as a whole segment: Path "3|17|42"
        ' becomes "|3|17|42|", which matches cid 17 but not cid 1 or 7.
        For Each row As DataRow In New MelriTec.BLL.MelriTec_Category().GetList("'|' + path + '|' like '%|" & cid & "|%'").Tables(0).Rows
            ids = ids & "," & row("id")
        Next
        Return ids
    End Function

    ''' <summary>
    ''' 列表中的 id 与相邻一位对调：offset -1 上移，1 下移；列表中没有时返回 False
    ''' </summary>
    Public Shared Function Move(ByVal ids As List(Of Integer), ByVal id As Integer, ByVal offset As Integer) As Boolean
        Dim i As Integer = ids.IndexOf(id)
        ' An id not in the list returns False with the list unchanged.
        If i < 0 Then Return False
        Dim j As Integer = i + offset
        ' Moving the first item up or the last item down leaves the list as it is, but still
        ' returns True; e.g. [4,9,2] with id 9 and offset -1 becomes [9,4,2].
        If j >= 0 AndAlso j < ids.Count Then
            ids(i) = ids(j)
            ids(j) = id
        End If
        Return True
    End Function

    ''' <summary>
    ''' 按列表顺序把 sort 重排为 0、1、2…，只更新变了的行；bll 为该表的 BLL 对象（MelriTec_Category、_Img、_Other、_Sort）
    ''' </summary>
    Public Shared Sub Renumber(ByVal bll As Object, ByVal ids As List(Of Integer))
        For k As Integer = 0 To ids.Count - 1
            ' bll is late-bound, so at run time it must have GetModel and Update, and its model
            ' must have a sort member.
            Dim model As Object = bll.GetModel(ids(k))
            ' Only rows whose sort differs are written: ids [7,3] with sorts 5 and 1 give 7 the
            ' value 0 and write it, while 3 already has 1 and is skipped.
            If model.sort <> k Then
                model.sort = k
                bll.Update(model)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 按分类树的先序重排全表分类的 sort（同级之间先后不变），使按 sort 列出时下级分类紧跟在上级之后
    ''' </summary>
    Public Shared Sub SortTree()
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        Dim ids As New List(Of Integer)
        ' Rows come ordered by sty, sort, id so siblings keep their relative order; the walk
        ' starts from the roots, whose fid is 0.
        AddTree(Bll_Category.GetList(" 1=1 order by sty,sort,id").Tables(0).Rows, 0, ids)
        Renumber(Bll_Category, ids)
    End Sub

    ''' <summary>
    ''' Depth-first preorder: each row whose fid matches is appended, then its children. For A and B
    ''' with fid 0 and C under A, the order is A, C, B. Each call scans every row, and a row whose
    ''' fid chain never reaches 0 is not added, so its sort is left as it was.
    ''' </summary>
    Private Shared Sub AddTree(ByVal rows As DataRowCollection, ByVal fid As Integer, ByVal ids As List(Of Integer))
        For Each row As DataRow In rows
            If CInt(row("fid")) = fid Then
                ids.Add(CInt(row("id")))
                AddTree(rows, CInt(row("id")), ids)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 数据集第一列（id）的列表
    ''' </summary>
    Public Shared Function Ids(ByVal ds As DataSet) As List(Of Integer)
        Dim list As New List(Of Integer)
        For Each row As DataRow In ds.Tables(0).Rows
            ' Reads the column named "id", not the first column by position.
            list.Add(CInt(row("id")))
        Next
        Return list
    End Function

    ''' <summary>
    ''' 按上级分类写分类的 Path、Depth、RootID，下级分类随之更新
    ''' </summary>
    Public Shared Sub SetPath(ByVal Model_Category As MelriTec.Model.MelriTec_Category)
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        If Model_Category.fid = 0 Then
            ' A root's Path is its own id, with Depth 1, and it is its own RootID.
            Model_Category.Path = Model_Category.id.ToString()
            Model_Category.Depth = 1
            Model_Category.RootID = Model_Category.id
        Else
            Dim parent As MelriTec.Model.MelriTec_Category = Bll_Category.GetModel(Model_Category.fid)
            ' A child extends the parent's Path: parent 3 with Path "3" and Depth 1 gives child 8
            ' Path "3|8", Depth 2 and RootID 3.
            Model_Category.Path = parent.Path & "|" & Model_Category.id
            Model_Category.Depth = parent.Depth + 1
            Model_Category.RootID = parent.RootID
        End If
        ' Saved before recursing, because each child reads this row back through GetModel(fid) to
        ' build its own Path.
        Bll_Category.Update(Model_Category)
        ' Each direct child is updated in turn, and its own children after it, so the whole
        ' subtree follows the new Path.
        For Each id As Integer In Ids(Bll_Category.GetList(" fid=" & Model_Category.id))
            SetPath(Bll_Category.GetModel(id))
        Next
    End Sub

    ''' <summary>
    ''' 符合条件的行中排在最后的一行的下一个 sort 值，没有时为 0；bll 为该表的 BLL 对象
    ''' </summary>
    Public Shared Function NextSort(ByVal bll As Object, ByVal strWhere As String) As Integer
        ' The bll's GetList receives strWhere with the ORDER BY appended, so strWhere must be a
        ' bare condition. The first row then holds the highest sort.
        Dim ds As DataSet = bll.GetList(strWhere & " order by sort desc")
        If ds.Tables(0).Rows.Count = 0 Then Return 0
        Return CInt(ds.Tables(0).Rows(0)("sort")) + 1
    End Function

    ''' <summary>
    ''' 表中最后添加的一行的 id；bll 为该表的 BLL 对象
    ''' </summary>
    Public Shared Function LastId(ByVal bll As Object) As Integer
        ' Takes the highest id as the last added row; with an empty table, Rows(0) throws.
        Return CInt(bll.GetList(" 1=1 order by id desc").Tables(0).Rows(0)("id"))
    End Function

    ''' <summary>
    ''' 按商品的归类行（MelriTec_Sort）重写它的 Cid；不再归在任何分类下的商品在 del 为 True 时连同图片一并删除
    ''' </summary>
    Public Shared Sub SyncCid(ByVal proid As Integer, Optional ByVal del As Boolean = True)
        Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
        ' An unknown product is ignored.
        If Not Bll_Product.Exists(proid) Then Return
        Dim cids As New List(Of String)
        For Each row As DataRow In New MelriTec.BLL.MelriTec_Sort().GetList(" proid=" & proid & " order by id").Tables(0).Rows
            ' Distinct cids in the order of the Sort rows' ids: rows with cid 5, 9, 5 give Cid
            ' "5,9".
            If Not cids.Contains(row("cid").ToString()) Then cids.Add(row("cid").ToString())
        Next
        ' With no Sort rows left and del True, the product's image rows are deleted before the
        ' product. With del False, Cid becomes an empty string instead.
        If cids.Count = 0 AndAlso del Then
            Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
            For Each id As Integer In Ids(Bll_Img.GetList(" proid=" & proid))
                Bll_Img.Delete(id)
            Next
            Bll_Product.Delete(proid)
        Else
            Dim Model_Product As MelriTec.Model.MelriTec_Product = Bll_Product.GetModel(proid)
            Model_Product.Cid = String.Join(",", cids.ToArray())
            Bll_Product.Update(Model_Product)
        End If
    End Sub

End Class
