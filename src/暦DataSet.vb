''' <summary>
''' 祝日定義 (Holiday.tsv) と 地点情報 (Location.tsv) の表
''' </summary>
Public Class 暦DataSet
    Inherits DataSet

    ''' <summary>
    ''' The column order is the file's: Class祝日.table読み込み fills the columns by index.
    ''' </summary>
    Public ReadOnly 祝日定義 As New DataTable("祝日定義")
    Public ReadOnly DataTable地点情報 As New DataTable("地点情報")

    Sub New()
        With 祝日定義.Columns
            .Add("祭日CD", GetType(Integer))
            .Add("祭日名", GetType(String))
            .Add("月", GetType(Integer))
            .Add("日", GetType(Integer))
            .Add("開始年", GetType(Integer))
            .Add("終了年", GetType(Integer))
            .Add("計算種別", GetType(String))
        End With
        With DataTable地点情報.Columns
            .Add("名前", GetType(String))
            .Add("経度", GetType(Double))
            .Add("緯度", GetType(Double))
            .Add("標高", GetType(Double))
            .Add("時差", GetType(Double))
        End With
        Tables.Add(祝日定義)
        Tables.Add(DataTable地点情報)
    End Sub
End Class
