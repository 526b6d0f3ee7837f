''' <summary>
''' A dialog that previews a caller-supplied array of images one at a time and saves them as files
''' in a chosen folder. The caller sets the let… properties before the form loads, because the Load
''' handler reads them through sInitialize_Form to fill the folder, file-name and extension boxes
''' and to show the first image. m_intCurrentImage is the index shared by the Prev and Next buttons.
''' Each of these buttons resets the box to the size recorded from Panel2 and then picks a size
''' mode. Confirm checks the inputs and writes one file, or a numbered series, using the format
''' chosen from the extension.
''' </summary>
Public Class frmOutputImage

    Private _letImage() As Image
    Private _letDrawName As String = ""
    Private _letExtension() As String
    Private _letPath As String = ""
    Private _letBaseExtension As String = ""
    Private _letPictureSize As Size = New Size

    ''' <summary>
    ''' Index into letImage of the image now in PictureBox1. sInitialize_Form resets it to 0, and
    ''' only btnPrev and btnNext move it.
    ''' </summary>
    Private m_intCurrentImage As Integer = 0

    ''' <summary>
    ''' 描画イメージ配列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property letImage() As Image()
        Get
            Return Me._letImage
        End Get
        Set(ByVal Value As Image())
            Me._letImage = Value
        End Set
    End Property
    ''' <summary>
    ''' 描画イメージの名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property letDrawName() As String
        Get
            Return Me._letDrawName
        End Get
        Set(ByVal Value As String)
            Me._letDrawName = Value
        End Set
    End Property
    ''' <summary>
    ''' 描画イメージの拡張子
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property letExtension() As String()
        Get
            Return Me._letExtension
        End Get
        Set(ByVal Value As String())
            Me._letExtension = Value
        End Set
    End Property

    ''' <summary>
    ''' 描画イメージの出力先
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property letPath() As String
        Get
            Return Me._letPath
        End Get
        Set(ByVal Value As String)
            Me._letPath = Value
        End Set
    End Property
    ''' <summary>
    ''' イメージの出力時に選択する拡張子の既定値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property letBaseExtension() As String
        Get
            Return Me._letBaseExtension
        End Get
        Set(ByVal Value As String)
            Me._letBaseExtension = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the Panel2 size captured on Load and on each Resize. Navigation applies it to
    ''' PictureBox1, so a resize only takes effect on the next Prev or Next.
    ''' </summary>
    Public Property letPictureSize() As Size
        Get
            Return Me._letPictureSize
        End Get
        Set(ByVal Value As Size)
            Me._letPictureSize = Value
        End Set
    End Property

    Private Sub frmOutputImage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' The size is taken first, then the controls are filled from the properties, so those
    ''' properties must already be set when the form is shown.
    ''' </summary>
    Private Sub frmOutputImage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'イメージサイズの設定
        Me.letPictureSize = New Size(Me.Panel2.Width, Me.Panel2.Height)

        '初期化
        Call sInitialize_Form()
    End Sub
    Private Sub frmOutputImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'イメージサイズの設定
        Me.letPictureSize = New Size(Me.Panel2.Width, Me.Panel2.Height)
    End Sub
    Private Sub frmOutputImage_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'フォーカスの設定
        Me.txtFileName.Focus()
        ' Puts the caret after any preset name so that typing appends to it.
        Me.txtFileName.SelectionStart = Me.txtFileName.Text.Length
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        Dim dlgFolder As New FolderBrowserDialog
        With dlgFolder
            .Description = "描画イメージの出力先"
            .RootFolder = Environment.SpecialFolder.MyComputer
            ' Browsing starts at the C: drive under the My Computer root. The box changes only
            ' when the dialog returns OK.
            .SelectedPath = "C:\"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtFolder.Text = .SelectedPath
            End If
            .Dispose()
        End With
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        ' Index 0 is the first image, so Prev does nothing there.
        If Me.m_intCurrentImage = 0 Then Exit Sub

        'イメージ領域のサイズ指定
        Me.PictureBox1.Size = Me.letPictureSize

        'イメージの設定
        Me.m_intCurrentImage = Me.m_intCurrentImage - 1
        ' The box was reset to the panel size just before this. Without the reset, a box enlarged
        ' by AutoSize for the previous image would skew the size test below.
        Me.PictureBox1.Image = Me.letImage(Me.m_intCurrentImage)

        'SizeModeの設定
        If Not IsNothing(Me.PictureBox1.Image) Then
            Dim ObjImage = Me.PictureBox1.Image
            ' If the image is smaller than the box in both height and width, AutoSize shows it at
            ' its natural size and resizes the box to it. Otherwise Zoom scales it down to fit.
            If Me.PictureBox1.Height > ObjImage.Height And Me.PictureBox1.Width > ObjImage.Width Then
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            Else
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Count - 1 is the last index. With 3 images, Next stops once the index reaches 2.
        If Me.m_intCurrentImage >= Me.letImage.Count - 1 Then Exit Sub

        'イメージ領域のサイズ指定
        Me.PictureBox1.Size = Me.letPictureSize

        'イメージの設定
        Me.m_intCurrentImage = Me.m_intCurrentImage + 1
        Me.PictureBox1.Image = letImage(Me.m_intCurrentImage)

        'SizeModeの設定
        If Not IsNothing(Me.PictureBox1.Image) Then
            Dim ObjImage = Me.PictureBox1.Image
            ' Same rule as in btnPrev. On a 400x300 box, a 200x100 image gets AutoSize and a
            ' 500x100 image gets Zoom.
            If Me.PictureBox1.Height > ObjImage.Height And Me.PictureBox1.Width > ObjImage.Width Then
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            Else
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If
    End Sub

    Private Sub btnConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Dim strPath As String = ""

        'フォームチェック
        If Me.txtFolder.Text = "" Then
            Call clsCom._MsgWrn("保存先フォルダが未入力です。", "")
            Exit Sub
        End If
        ' The folder must already exist, because nothing here creates it. Each failed check
        ' returns before any file is written.
        If Not System.IO.Directory.Exists(Me.txtFolder.Text) Then
            Call clsCom._MsgWrn("指定した保存先フォルダが見つかりません。", "")
            Exit Sub
        End If
        If Me.txtFileName.Text = "" Then
            Call clsCom._MsgWrn("ファイル名が未入力です。", "")
            Exit Sub
        End If
        If Me.cmbExtension.Text = "" Then
            Call clsCom._MsgWrn("出力ファイルの拡張子が未選択です。", "")
            Exit Sub
        End If

        'イメージの出力
        If Me.letImage.Count = 1 Then
            '単一のイメージ
            strPath = Me.txtFolder.Text
            ' The folder may be typed with or without a trailing separator, and one is added only
            ' when it is missing. "C:\out" and "C:\out\" both give "C:\out\draw.png". The earlier
            ' empty check keeps Substring in range.
            If strPath.Substring(strPath.Length - 1, 1) <> System.IO.Path.DirectorySeparatorChar Then
                strPath = strPath & System.IO.Path.DirectorySeparatorChar
            End If
            ' The extension comes from the combo text, so with folder C:\out, name draw and
            ' extension png the path is C:\out\draw.png. A single image gets no sequence number.
            strPath = strPath & Me.txtFileName.Text & "." & Me.cmbExtension.Text
            Call Me.letImage(0).Save(strPath, fobjGet_ImageFormat(Me.cmbExtension.Text))

        Else
            '複数のイメージ
            Dim inti As Integer = 1
            ' Images are numbered from 1 in array order.
            For Each DrawImage As Image In Me.letImage
                strPath = Me.txtFolder.Text
                If strPath.Substring(strPath.Length - 1, 1) <> System.IO.Path.DirectorySeparatorChar Then
                    strPath = strPath & System.IO.Path.DirectorySeparatorChar
                End If
                ' The "000" format pads the counter to three digits, so the second image becomes
                ' C:\out\draw_002.png. Past 999 the number simply grows longer, for example
                ' draw_1000.
                strPath = strPath & Me.txtFileName.Text & "_" & inti.ToString("000") & "." & Me.cmbExtension.Text

                ' The format is looked up from the same extension text that names the file, so the
                ' name and the encoding agree.
                DrawImage.Save(strPath, fobjGet_ImageFormat(Me.cmbExtension.Text))

                inti = inti + 1
            Next

        End If

        ' The prompt comes only after every file has been saved. A Yes answer passes the folder
        ' path to Process.Start, which opens it in the shell.
        If clsCom._MsgConf("描画イメージを出力しました。" & vbCrLf & "出力先のフォルダをエクスプローラで開きますか？", "") Then
            Call Process.Start(Me.txtFolder.Text)
        End If
    End Sub

    Private Sub sInitialize_Form()
        '保存先フォルダの設定
        Me.txtFolder.Text = Me.letPath

        'ファイル名設定
        Me.txtFileName.Text = Me.letDrawName

        '出力イメージ拡張子のコンボボックスを設定
        Me.cmbExtension.Items.Clear()
        ' The box starts at the panel size, so the first image's size test below compares against
        ' the panel.
        Me.PictureBox1.Size = New Size(Me.Panel2.Width, Me.Panel2.Height)
        If Not IsNothing(Me.letExtension) Then
            For Each strExtension As String In Me.letExtension
                ' Entries such as "*.PNG" become "png". Removing "*." and lowercasing keeps the
                ' list in the plain form that fobjGet_ImageFormat expects.
                Me.cmbExtension.Items.Add(strExtension.Replace("*.", "").ToLower)
            Next
            'コンボボックスの既定値を設定
            Me.cmbExtension.SelectedIndex = 0
            If Not Me.letBaseExtension = "" Then
                For inti As Integer = 0 To Me.cmbExtension.Items.Count - 1
                    ' Only the base value is lowercased, and it must be a bare extension. "BMP"
                    ' selects the "bmp" entry, but "*.bmp" matches nothing.
                    If Me.letBaseExtension.ToLower = Me.cmbExtension.Items.Item(inti) Then
                        Me.cmbExtension.SelectedIndex = inti
                        Exit For
                    End If
                Next
            End If
        End If

        '描画イメージをピクチャーボックスに設定
        Me.PictureBox1.Image = Nothing

        '描画イメージが無い場合
        Me.m_intCurrentImage = 0
        ' No images leaves nothing to save, so Confirm is disabled too. One image needs no paging.
        ' Two or more enable both arrows, and the index checks in the handlers stop movement at
        ' either end.
        If Not IsNothing(Me.letImage) Then
            If Me.letImage.Count = 0 Then
                Me.btnPrev.Enabled = False
                Me.btnNext.Enabled = False
                Me.btnConfirm.Enabled = False
            ElseIf Me.letImage.Count = 1 Then
                Me.btnPrev.Enabled = False
                Me.btnNext.Enabled = False
            Else
                Me.btnPrev.Enabled = True
                Me.btnNext.Enabled = True
            End If
            'イメージの設定
            If Me.letImage.Count > 0 Then Me.PictureBox1.Image = Me.letImage(Me.m_intCurrentImage)
        End If

        ' Applies the same AutoSize-or-Zoom choice as the navigation buttons to the first image.
        If Not IsNothing(Me.PictureBox1.Image) Then
            Dim ObjImage = Me.PictureBox1.Image
            If Me.PictureBox1.Height > ObjImage.Height And Me.PictureBox1.Width > ObjImage.Width Then
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            Else
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If

    End Sub

    ''' <summary>
    ''' 拡張子の保存形式（bmp、jpg・jpeg、それ以外は png）
    ''' </summary>
    Private Function fobjGet_ImageFormat(ByVal strExtension As String) As System.Drawing.Imaging.ImageFormat
        ' The match is exact and case-sensitive, so "BMP", "gif" or any unknown text falls through
        ' to PNG.
        Select Case strExtension
            Case "bmp"
                Return System.Drawing.Imaging.ImageFormat.Bmp
            Case "jpg", "jpeg"
                Return System.Drawing.Imaging.ImageFormat.Jpeg
        End Select
        Return System.Drawing.Imaging.ImageFormat.Png
    End Function

End Class
