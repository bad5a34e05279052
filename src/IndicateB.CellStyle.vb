' Sets up grid appearance for two controls: a DataGridView whose header and row heights are scaled
' by a factor, and a DataGrid text column that paints chosen rows in set colors. The column reads
' its row list and colors from properties on every Paint call, so they can be changed at any time.
' The column's Edit override is empty, so its cells never enter edit mode through it.
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Partial Module IndicateB
    'ColCellStyleDGVIndi proc
    '機能  : DataGridViewの属性設定
    '返り値: なし
    '機能説明: DataGridViewの属性を設定する
    '引数  :  1. ColCellDGV as DataGridView      対象のDataGridView
    '         2. Ih as Int32                     列ヘッダー用の高さ
    '         3. Fh as Font                      列ヘッダー用のフォント
    '         4. Ic as Int32                     セル用の高さ
    '         5. Fc as Font                      セル用のフォント 
    '使用例:  Call ColCellStyleDGVIndi(Me.DGV, 20, Me.F, 16, Me.F, 1)

    Public Sub ColCellStyleDGVIndi(ByVal ColCellDGV As DataGridView, ByVal Ihh As Int32, ByVal Fh As Font, _
                               ByVal Ich As Int32, ByVal Fc As Font, ByVal SIbai As Single)
        With ColCellDGV
            '列ヘッダーのキャプション高さと編集可否
            .ColumnHeadersHeight = CType(Ihh * SIbai, Int32)
            ' With DisableResizing the scaled height stays fixed, so the user cannot change it by
            ' resizing.
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            '列ヘッダーの背景色とフォント設定(太字) & 列ヘッダーキャプションの配置
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(255, 240, 240, 255)
            .ColumnHeadersDefaultCellStyle.Font = Fh                '列ヘッダーフォント
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            'セルスタイルの設定
            .RowsDefaultCellStyle.Font = Fc                         'セルフォント
            ' RowTemplate only shapes rows added after this call, so it must run before the grid
            ' is filled.
            .RowTemplate.Height = CType(Ich * SIbai, Int32)         'セル行フォント高さ
        End With
    End Sub

    '個々のセルに対して色指定を行う。
    Public Class MyDataGridTextBoxColumn
        Inherits DataGridTextBoxColumn
        Private DGcellForeColor As Color        '指定色
        Private DGcellBackColor As Color
        ''' <summary>
        ''' Holds the row indices to paint with the two colors; while it is Nothing, Paint keeps the
        ''' brushes the grid passes in.
        ''' </summary>
        Private DGrowNum() As Integer

        Public Property CellForeColor() As Color
            Get
                Return DGcellForeColor
            End Get
            Set(ByVal Value As Color)
                DGcellForeColor = Value
            End Set
        End Property

        Public Property CellBackColor() As Color
            Get
                Return DGcellBackColor
            End Get
            Set(ByVal Value As Color)
                DGcellBackColor = Value
            End Set
        End Property

        Public Property SetRowNum() As Integer()
            Get
                Return DGrowNum
            End Get
            Set(ByVal Value As Integer())
                DGrowNum = Value
            End Set
        End Property

        Protected Overrides Sub Paint(ByVal g As Graphics, _
                                      ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
                                      ByVal rowNum As Integer, ByVal backBrush As Brush, _
                                      ByVal foreBrush As Brush, ByVal alignToRight As Boolean)

            ' Set only when this method builds its own SolidBrushes, so that only those are
            ' disposed afterwards.
            Dim My_Flg As Boolean = False

            '指定セルのみ、前景色、背景色の変更を行う
            If DGrowNum Is Nothing = False Then
                Dim i As Integer
                ' This is a linear scan that stops at the first match, so a duplicate index has no
                ' further effect.
                For i = 0 To UBound(DGrowNum)

                    If rowNum = DGrowNum(i) Then
                        My_Flg = True
                        Exit For
                    End If
                Next

                ' Once a list is set, rows not in it are drawn black on white, replacing the
                ' grid's own brushes.
                If My_Flg = True Then

                    foreBrush = New SolidBrush(DGcellForeColor)
                    backBrush = New SolidBrush(DGcellBackColor)
                Else
                    '前景色、背景色の初期化
                    foreBrush = Brushes.Black
                    backBrush = Brushes.White

                End If

            End If

            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)

            ' Only brushes created here are disposed; the shared Brushes.Black and Brushes.White
            ' and the caller's brushes are left alone.
            If My_Flg = True Then
                foreBrush.Dispose()
                backBrush.Dispose()
            End If

        End Sub

        '色指定が必要なもだけセルに設定するため、ReadOnlyの設定をする
        Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean)
        End Sub

    End Class

End Module
