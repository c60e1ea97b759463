' List options, form values, the pager and TEA encryption of the site's framework.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' One cell of a list row's options: Body is its HTML, and OnLeft decides which side Render
    ''' puts it on.
    ''' </summary>
    Public Class cListOption
        Public Name As String
        Public Body As String = ""
        Public Visible As Boolean = True
        Public OnLeft As Boolean
        Public CssStyle As String = ""

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class cListOptions
        Public Items As New List(Of cListOption)
        Public Tag As String = "td"
        Public Separator As String = ""

        Public Function Add(ByVal name As String) As cListOption
            Dim item As New cListOption(name)
            Items.Add(item)
            Return item
        End Function

        Public Function GetItem(ByVal name As String) As cListOption
            ' Returns the first item with that name, or Nothing when there is none.
            Return Items.Find(Function(item) item.Name = name)
        End Function

        Public Sub HideAllOptions()
            For Each item As cListOption In Items
                item.Visible = False
            Next
        End Sub

        Public Sub LoadDefault()
            For Each item As cListOption In Items
                item.Body = ""
            Next
        End Sub

        ' part: "header" or "body"; pos: "left", "right" or both
        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            Dim parts As New List(Of String)
            For Each item As cListOption In Items
                If Not item.Visible Then Continue For
                ' AndAlso binds tighter than OrElse, so "left" skips right-side items and "right"
                ' skips left-side items, while any other pos, "" included, keeps every visible
                ' item.
                If pos = "left" AndAlso Not item.OnLeft OrElse pos = "right" AndAlso item.OnLeft Then Continue For
                ' A header cell gets a non-breaking space instead of the body, so the header still
                ' has one cell for each visible option.
                Dim body As String = IIf(part = "header", "&nbsp;", item.Body)
                parts.Add("<" & Tag & IIf(item.CssStyle <> "", " style=""" & item.CssStyle & """", "") & ">" & body & "</" & Tag & ">")
            Next
            ew_Write(String.Join(Separator, parts.ToArray()))
        End Sub
    End Class

    ' Posted form values; with Index set, "x_Name" reads the row's "x<Index>_Name"
    Public Class cFormObj
        Public Index As Integer = -1

        Private Function IndexedName(ByVal name As String) As String
            Dim i As Integer = name.IndexOf("_"c)
            ' Index 3 turns "x_Name" into "x3_Name"; an Index of 0 or below, or a name with no
            ' underscore, is used unchanged.
            If Index <= 0 OrElse i < 0 Then Return name
            Return name.Substring(0, i) & Index & name.Substring(i)
        End Function

        Public Function GetValue(ByVal name As String) As String
            ' Request.Form gives Nothing for a name that was not posted, and HasValue relies on
            ' that.
            Return HttpContext.Current.Request.Form(IndexedName(name))
        End Function

        Public Function HasValue(ByVal name As String) As Boolean
            Return GetValue(name) IsNot Nothing
        End Function
    End Class

    Public Class cPagerButton
        Public Enabled As Boolean
        Public Start As Integer

        Public Sub New(ByVal start As Integer, ByVal enabled As Boolean)
            Me.Start = start
            Me.Enabled = enabled
        End Sub
    End Class

    ''' <summary>
    ''' Record numbers are 1-based; each button holds the start record of its target page and
    ''' whether it is enabled.
    ''' </summary>
    Public Class cPrevNextPager
        Public FirstButton, PrevButton, NextButton, LastButton As cPagerButton
        Public FromIndex, ToIndex, RecordCount, PageSize, CurrentPage, PageCount As Integer

        Public Sub New(ByVal start As Integer, ByVal size As Integer, ByVal total As Integer)
            RecordCount = total
            ' A size of 0 or less puts all records on one page; with no records the size falls to
            ' 1, which avoids a division by zero below.
            PageSize = IIf(size > 0, size, Math.Max(total, 1))
            FromIndex = start
            ToIndex = Math.Min(start + PageSize - 1, total)
            ' Example: start 11, size 10 and total 25 give ToIndex 20, CurrentPage 2, PageCount 3
            ' and a last start of 21, so Prev goes to 1 and Next and Last go to 21. With total 0,
            ' -1 \ size truncates to 0, so PageCount is 1 and ToIndex is 0.
            CurrentPage = (start - 1) \ PageSize + 1
            PageCount = (total - 1) \ PageSize + 1
            Dim lastStart As Integer = (PageCount - 1) * PageSize + 1
            FirstButton = New cPagerButton(1, CurrentPage > 1)
            PrevButton = New cPagerButton(Math.Max(start - PageSize, 1), CurrentPage > 1)
            NextButton = New cPagerButton(start + PageSize, CurrentPage < PageCount)
            LastButton = New cPagerButton(lastStart, CurrentPage < PageCount)
        End Sub
    End Class

    ' TEA (Tiny Encryption Algorithm) in 64-bit blocks, the key from the first 16 bytes of a
    ' string; the result in URL-safe Base64
    Public Class cTEA
        Public Shared Function Encrypt(ByVal data As String, ByVal key As String) As String
            Dim k(3) As UInteger
            Dim kb(15) As Byte
            Dim keyBytes As Byte() = Text.Encoding.UTF8.GetBytes(key)
            ' Keys longer than 16 UTF-8 bytes are cut at 16 and shorter ones are padded with zero
            ' bytes, then read as four 32-bit words in BitConverter's byte order.
            Array.Copy(keyBytes, kb, Math.Min(16, keyBytes.Length))
            For i As Integer = 0 To 3
                k(i) = BitConverter.ToUInt32(kb, i * 4)
            Next
            Dim src As Byte() = Text.Encoding.UTF8.GetBytes(data)
            ' The buffer is rounded up to whole 8-byte blocks and zero-padded, with a full extra
            ' block when the length is already a multiple of 8: 5 bytes give 8 and 8 bytes give
            ' 16.
            Dim buf((src.Length \ 8 + 1) * 8 - 1) As Byte
            Array.Copy(src, buf, src.Length)
            For b As Integer = 0 To buf.Length - 1 Step 8
                Dim v0 As UInteger = BitConverter.ToUInt32(buf, b), v1 As UInteger = BitConverter.ToUInt32(buf, b + 4)
                Dim sum As UInteger = 0
                For r As Integer = 1 To 32
                    ' Here and in the next two lines, sums are done in ULong and masked to 32 bits
                    ' so they wrap as TEA needs instead of raising VB's overflow error on
                    ' UInteger.
                    sum = CUInt((CULng(sum) + &H9E3779B9UL) And &HFFFFFFFFUL)
                    v0 = CUInt((CULng(v0) + ((((CULng(v1) << 4) + k(0)) Xor (CULng(v1) + sum) Xor ((v1 >> 5) + CULng(k(1)))) And &HFFFFFFFFUL)) And &HFFFFFFFFUL)
                    v1 = CUInt((CULng(v1) + ((((CULng(v0) << 4) + k(2)) Xor (CULng(v0) + sum) Xor ((v0 >> 5) + CULng(k(3)))) And &HFFFFFFFFUL)) And &HFFFFFFFFUL)
                Next
                BitConverter.GetBytes(v0).CopyTo(buf, b)
                BitConverter.GetBytes(v1).CopyTo(buf, b + 4)
            Next
            ' This is standard Base64 with + and / swapped for - and _ and the = padding dropped,
            ' so one 8-byte block gives 11 characters.
            Return Convert.ToBase64String(buf).Replace("+", "-").Replace("/", "_").TrimEnd("="c)
        End Function
    End Class
End Class
