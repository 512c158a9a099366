''' <summary>
''' グループ化選択項目
''' </summary>
Public Class HeadItem
    ''' <summary>
    ''' 読みの頭文字
    ''' </summary>
    Public Property 頭 As String
End Class
