' Stand-in web server for tests and manual runs (WebStub); not part of the program.
' The catalogue: products, their category tree, the word list and the review phrases,
' all read from the files in data\.

Public Class Product
    Public Id, Title, Price, CatPath, Shop, ShopId, City, Brand As String
End Class

' One node of the category tree. Code is the 1-based position path, e.g. "1-2-1".
Public Class Cat
    Public Name, Code, Path As String
    Public Children As New List(Of Cat)
End Class

Public Module Catalog
    Public Products As New List(Of Product)
    Public Tops As New List(Of Cat)
    Public Words As New List(Of String)
    Public Reviews As New List(Of String)
    Private ByCode As New Dictionary(Of String, Cat)

    Public Sub Load(dir As String)
        For Each line In ReadLines(Path.Combine(dir, "products.txt"))
            Dim f = line.Split("|"c)
            If f.Length < 8 Then Continue For
            Dim p As New Product With {.Id = f(0).Trim, .Title = f(1).Trim, .Price = f(2).Trim, .CatPath = f(3).Trim,
                                       .Shop = f(4).Trim, .ShopId = f(5).Trim, .City = f(6).Trim, .Brand = f(7).Trim}
            Products.Add(p)
            ' Build the tree in order of first appearance.
            Dim level = Tops, prefix = "", code = ""
            For Each name In p.CatPath.Split("/"c)
                prefix = If(prefix = "", name, prefix & "/" & name)
                Dim c = level.FirstOrDefault(Function(x) x.Name = name)
                If c Is Nothing Then
                    c = New Cat With {.Name = name, .Path = prefix, .Code = If(code = "", "", code & "-") & (level.Count + 1)}
                    level.Add(c)
                    ByCode(c.Code) = c
                End If
                code = c.Code
                level = c.Children
            Next
        Next
        Words.AddRange(ReadLines(Path.Combine(dir, "words.txt")))
        Reviews.AddRange(ReadLines(Path.Combine(dir, "reviews.txt")))
    End Sub

    Private Function ReadLines(fileName As String) As List(Of String)
        Return IO.File.ReadAllLines(fileName, Encoding.UTF8).Select(Function(l) l.Trim).
            Where(Function(l) l.Length > 0 AndAlso Not l.StartsWith("#")).ToList
    End Function

    Public Function FindCat(code As String) As Cat
        If code Is Nothing Then Return Nothing
        Dim c As Cat = Nothing
        ByCode.TryGetValue(code.Trim.TrimStart("c"c, "C"c), c)
        Return c
    End Function

    Public Function FindProduct(id As String) As Product
        Return Products.FirstOrDefault(Function(p) p.Id = id)
    End Function

    ' Products under a category code (all products for an empty code), optionally filtered by a
    ' keyword contained in the title. An unknown code gives no products.
    Public Function InCat(code As String, Optional keyword As String = "") As List(Of Product)
        Dim list As IEnumerable(Of Product) = Products
        If Not String.IsNullOrEmpty(code) Then
            Dim c = FindCat(code)
            If c Is Nothing Then Return New List(Of Product)
            list = list.Where(Function(p) p.CatPath = c.Path OrElse p.CatPath.StartsWith(c.Path & "/"))
        End If
        If Not String.IsNullOrEmpty(keyword) Then list = list.Where(Function(p) p.Title.Contains(keyword))
        Return list.ToList
    End Function

    ' Items of page (1-based) of a list, empty past the end.
    Public Function PageOf(Of T)(list As List(Of T), page As Integer, size As Integer) As List(Of T)
        Return list.Skip(Math.Max(page - 1, 0) * size).Take(size).ToList
    End Function

    ' A stable hash (String.GetHashCode may differ between runtimes).
    Public Function Hash(s As String) As Integer
        Dim h As Long = 17
        For Each ch In s
            h = (h * 31 + AscW(ch)) Mod 2147483647L
        Next
        Return CInt(h)
    End Function
End Module
