''' <summary>
''' Builds a drawing, runs txdc and checks the desktop file. Lines, arcs, circles, block inserts and
''' polylines each get one row, with degrees turned to radians, each circle written with its
''' diameter and a bulged segment written as three points. The zero-length line and the line on the
''' layer with a negative colour are left out. A drawing with none of these entities gives a warning
''' and writes no file.
''' </summary>
Public Class MainTests

    <Fact>
    Public Sub TxdcWritesEachVisibleEntity()
        OpenDrawing("txdc",
            "LAYER|2|0|62|7", "LAYER|2|hidden|62|-1",
            "LINE|8|0|10|1|20|2|30|0|11|4|21|6|31|0",
            "LINE|8|0|10|3|20|3|30|0|11|3|21|3|31|0",
            "ARC|8|0|10|0|20|0|30|0|40|5|50|0|51|90",
            "CIRCLE|8|0|10|10|20|10|30|0|40|2.5",
            "INSERT|8|0|2|B1|10|3|20|4|30|0|50|90",
            "INSERT|8|0|2|B2|10|5|20|5|30|0|70|2|44|10",
            "LWPOLYLINE|8|road|90|3|10|0|20|0|42|1|10|10|20|0|10|20|20|0",
            "LINE|8|hidden|10|0|20|0|30|0|11|9|21|9|31|0")
        Dim shown = Dialogs(Sub() Call New Main().txdc())
        Assert.Equal({"说明|已保存到桌面:  图形导出 txdc.txt"}, shown)
        Assert.Equal({"Line:0:1,2,0 4,6,0", "Arc:0:0,0,0 5 0 1.5708", "Circle:0:5,10,10,0",
                      "Block:B1:3,4,0:1.5708", "Block:B2:5,5,0:0", "PLine:road:2:0,0 10,0 5,-5;10,0 20,0"}, ReadDesktop("图形导出 txdc.txt"))

        OpenDrawing("empty", "LAYER|2|0|62|7")
        shown = Dialogs(Sub() Call New Main().txdc())
        Assert.Equal({"警告|图中不含有直线、圆弧、圆或图块中的任何一种，无法导出！"}, shown)
        Assert.Empty(Directory.GetFiles(Desktop))
    End Sub

End Class
