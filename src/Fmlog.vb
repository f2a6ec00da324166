''' <summary>
''' When the form loads, it joins a fixed set of update notes, newest first, into one string and
''' shows it in a text box with the caret at the end.
''' </summary>
Public Class Fmlog
    Private Sub Fmlog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every block opens with a bare line break, so blocks are separated by a blank line and
        ' the text starts with two empty lines.
        Dim str As String = ""
        ''------------------1
        str &= vbCrLf
        str &= vbCrLf & "2018.02.07 更新"
        str &= vbCrLf & "新增插件：轮廓导出(lkdc)，隧道或桥梁上部结构截面轮廓导出为TXT文件，为Revit制作轮廓族提供数据。"
        ''------------------2
        str &= vbCrLf
        str &= vbCrLf & "2017.12.11 更新"
        str &= vbCrLf & "新增插件：暗挖锚杆(awmg)，将暗挖锚杆坐标位置等导出为TXT文件，为Revit建模提供数据。"
        ''------------------3
        str &= vbCrLf
        str &= vbCrLf & "2017.09.04 更新"
        str &= vbCrLf & "新增插件：路线导出(lxdc)，将路线平纵导出为TXT文件，为Revit建模提供数据。"
        ''------------------4
        str &= vbCrLf
        str &= vbCrLf & "2017.07.24 更新"
        str &= vbCrLf & "新增插件：道路标线(dlbx)，将多段线绘制的道路标线，切分为一定长度的直线及圆弧。"
        ''------------------1
        str &= vbCrLf
        str &= vbCrLf & "2017.06.22 发布"
        str &= vbCrLf & "插件：图形导出(txdc)，导出直线、圆弧、圆、图块等图形信息到TXT文件，为Revit建模提供数据。"
        str &= vbCrLf & "插件：平面纵断(pmzd)，根据平面线、纵断线，导出需要的坐标点，为Revit建模提供数据。"
        ''添加日志，选中最后一行
        TextBox1.Text = str & vbNewLine
        ' Caret goes after the trailing newline, nothing highlighted.
        TextBox1.SelectionStart() = TextBox1.Text.Length()
        TextBox1.SelectionLength() = 0
    End Sub
End Class
