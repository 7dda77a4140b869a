''' <summary>
''' Four fixed options, 分類, 部門, 商品 and 国籍, valued 0 to 3.
''' </summary>
Public Enum 集計項目
    分類 = 0
    部門 = 1
    商品 = 2
    国籍 = 3
End Enum
