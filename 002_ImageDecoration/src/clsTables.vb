' Maps readable field names onto the generic column names of five database tables, so callers can
' refer to a column by its meaning rather than by its stored name. Each nested class covers one
' table. It holds a constant for the table name, then key fields drawn from the code series of
' columns and data fields drawn from the item series. The shared array lists the same five table
' names that the nested classes declare.
Option Strict Off
Option Explicit On

Imports WelleFen

''' <summary>
''' Only constants and one shared array live here. The array is a public field, not read-only, so
''' its elements can be reassigned at run time, while the Const members cannot.
''' </summary>
Public Class clsTables

    'DBテーブル
    Public Shared gDATABASE_TABLES() As String = {"t_application", "t_record", "t_option", "t_drawinfo", "t_draw"}

#Region "Declaration functions"

    ''' <summary>
    ''' Column layout of t_application, whose table name matches the first entry of
    ''' gDATABASE_TABLES.
    ''' </summary>
    Public Class tApplication
        Public Const tblapplication As String = "t_application"

        'コード
        Public Const application_no As String = "code1"         'アプリケーション名称
        'アイテム
        Public Const delete_flag As String = "item1"            '使用停止フラグ(-1が使用停止)
        ''' <summary>
        ''' Every nested table except tOption uses the same three columns: item1 for delete_flag,
        ''' item2 for regist_date and item3 for update_date.
        ''' </summary>
        Public Const regist_date As String = "item2"           '登録日
        Public Const update_date As String = "item3"           '更新日
        Public Const login_passwd As String = "item4"          'ログインパスワード
        Public Const login_form As String = "item5"            'ログイン画面表示フラグ
        Public Const pckey As String = "item6"
        Public Const license_key As String = "item7"
        Public Const dbvalid_key As String = "item8"

    End Class
    ''' <summary>
    ''' Settings are stored as name/value rows, with the item name in code1 and its value in item1.
    ''' </summary>
    Public Class tOption
        Public Const tbloption As String = "t_option"

        'コード
        Public Const item_name As String = "code1"          '項目名
        'アイテム
        Public Const item_value As String = "item1"         '項目値


    End Class
    Public Class tRecord
        Public Const tblrecord As String = "t_record"

        'コード
        Public Const record_no As String = "code1"        '台帳
        ''' <summary>
        ''' A record carries two key columns, with record_no in code1 and drawinfo_no in code2.
        ''' </summary>
        Public Const drawinfo_no As String = "code2"
        'アイテム
        Public Const delete_flag As String = "item1"            '使用停止フラグ
        Public Const regist_date As String = "item2"            '登録日
        Public Const update_date As String = "item3"            '更新日
        Public Const seq_no As String = "item4"                 '連番
        Public Const make_date As String = "item5"              '作成日
        Public Const title As String = "item6"                  '題名
        Public Const image_file As String = "item7"             '画像ファイル名
        Public Const memos As String = "item8"                  'メモ

    End Class
    Public Class tDrawInfo
        Public Const tbldrawinfo As String = "t_drawinfo"

        'コード
        Public Const drawinfo_no As String = "code01"
        ''' <summary>
        ''' Key columns in this table use two-digit names (code01, code02), unlike the one-digit
        ''' code1 and code2 of tRecord and tApplication, so the strings must match exactly when a
        ''' column is named.
        ''' </summary>
        Public Const draw_no As String = "code02"
        'アイテム
        Public Const delete_flag As String = "item1"            '使用停止フラグ
        Public Const regist_date As String = "item2"            '登録日
        Public Const update_date As String = "item3"            '更新日
        Public Const draw_name As String = "item4"
        Public Const draw_date As String = "item5"      '日付
        Public Const draw_edition As String = "item6"   '版
        Public Const layout_table As String = "item7"   '管理テーブル
    End Class
    Public Class tDraw
        Public Const tbldraw As String = "t_draw"

        ''' <summary>
        ''' seq_no is the only column constant in these classes whose stored name comes from neither
        ''' the code nor the item series.
        ''' </summary>
        Public Const seq_no As String = "seq_no"
        'コード
        Public Const draw_no As String = "code01"       'drawinfo.drawinfo_no
        Public Const layer_no As String = "code02"      'layout.layoutno
        ''' <summary>
        ''' Five sub-level key columns, code03 to code07, follow layer_no, giving this table seven
        ''' code columns in all, counting draw_no.
        ''' </summary>
        Public Const sub_no As String = "code03"          'layout子
        Public Const sub2_no As String = "code04"           'layout孫・スタンプ画像名
        Public Const sub3_no As String = "code05"           'layout孫・スタンプ画像名
        Public Const sub4_no As String = "code06"           'layout孫・スタンプ画像名
        Public Const sub5_no As String = "code07"           'layout孫・スタンプ画像名
        'アイテム
        Public Const delete_flag As String = "item1"            '使用停止フラグ
        Public Const regist_date As String = "item2"           '登録日
        Public Const update_date As String = "item3"           '更新日
        Public Const layer_table As String = "item4"            'レイヤー名（layout.layoutname）に対応したテーブル名
        Public Const image_name As String = "item5"
        Public Const draw_mode As String = "item6"              '表示モード
        ''' <summary>
        ''' The two corner points take the contiguous block item7 to item10, with the first point in
        ''' item7 and item8 and the second in item9 and item10.
        ''' </summary>
        Public Const pos_x As String = "item7"
        Public Const pos_y As String = "item8"
        Public Const pos_x2 As String = "item9"
        Public Const pos_y2 As String = "item10"
        Public Const draw_color As String = "item11"
        Public Const draw_width As String = "item12"        '幅
        Public Const draw_transparent As String = "item13"              '透過率
        Public Const draw_shadow As String = "item14"          '陰影の有無
        ''' <summary>
        ''' Stamp settings occupy item15 to item17.
        ''' </summary>
        Public Const stamp_name As String = "item15"
        Public Const stamp_clickpoint As String = "item16"              'スタンプポイント
        Public Const stamp_direction As String = "item17"               '回転
        ''' <summary>
        ''' Text drawing settings run from item18 to item22, and the text itself is in item23.
        ''' </summary>
        Public Const drawtext_mode As String = "item18"
        Public Const drawtext_fontname As String = "item19"             '文字列
        Public Const drawtext_fontsize As String = "item20"             '文字列
        Public Const drawtext_fontstyle As String = "item21"             '文字列
        Public Const drawtext_forecolor As String = "item22"                '前景色
        Public Const text_text As String = "item23"
        ''' <summary>
        ''' Table-drawing settings run from item24 through item35, ending with table_width.
        ''' </summary>
        Public Const table_option As String = "item24"
        Public Const table_viewtitlecolor As String = "item25"
        Public Const table_viewbackcolor As String = "item26"
        Public Const table_onframeline As String = "item27"
        Public Const table_onhorizontalline As String = "item28"
        Public Const table_onverticalline As String = "item29"
        Public Const table_wordwrap As String = "item30"
        Public Const table_backcolor As String = "item31"
        Public Const table_titlecolor As String = "item32"
        Public Const table_linecolor As String = "item33"
        Public Const table_text As String = "item34"                 'テーブル名

        Public Const table_width As String = "item35"

        Public Const backup_data As String = "item36"
        ''' <summary>
        ''' a1 to a4 take the last four data columns, item37 to item40, so item40 is the highest
        ''' item column in any table declared here.
        ''' </summary>
        Public Const a1 As String = "item37"
        Public Const a2 As String = "item38"
        Public Const a3 As String = "item39"
        Public Const a4 As String = "item40"
    End Class

#End Region

End Class
