''' <summary>
''' 四文字熟語項目
''' </summary>
Public Class YonmojiContent
    ''' <summary>
    ''' 熟語
    ''' </summary>
    Public Property 四文字熟語 As String

    ''' <summary>
    ''' 読み
    ''' </summary>
    Public Property 読み As String

    ''' <summary>
    ''' 意味
    ''' </summary>
    Public Property 意味 As String
End Class
