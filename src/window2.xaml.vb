Imports System.Windows
Imports System.Windows.Media.Animation.DoubleAnimation
Imports System.Media.SystemSounds
Imports System
Imports System.IO

''' <summary>
''' Interaction logic for Window2.xaml
''' </summary>
Partial Public Class Window2
    Dim 服务器网址 As String = "cosmo-data.example"
    ''' <summary>
    ''' Creates the fixed folder tree under C:\Evrato\Cosmo that the downloads write into, checking
    ''' each folder first so repeat runs do nothing.
    ''' </summary>
    Public Sub 创建文件夹()
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\text") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\text")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\mp3") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\mp3")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\app") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\app")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\photo") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\photo")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\tuisong") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\tuisong")
        End If
        If My.Computer.FileSystem.DirectoryExists("C:\Evrato\Cosmo\xinxi") = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Evrato\Cosmo\xinxi")
        End If
    End Sub

    ''' <summary>
    ''' Saves the two files for the language chosen in ComboBox1, then switches to Window1.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            My.Computer.Network.DownloadFile("http://" & 服务器网址 & "/cosmo_data/text/ui_" & ComboBox1.Text & ".txt", "C:\Evrato\Cosmo\text\ui.evrato", "", "", False, 1000000, True)  '软件语言配置
            ' If this second download fails, ui.evrato may already hold the new language while the
            ' window stays open.
            My.Computer.Network.DownloadFile("http://" & 服务器网址 & "/cosmo_data/text/ip_" & ComboBox1.Text & ".txt", "C:\Evrato\Cosmo\ip.evrato", "", "", False, 1000000, True)
        Catch ex As Exception
            MsgBox("初始化语言文件失败、")
            Exit Sub
        End Try
        ' Only reached when both downloads succeed; this window is hidden rather than closed.
        Me.Hide()
        Dim Window1 As New Window1
        Window1.Show()

    End Sub
    ''' <summary>
    ''' Runs the folder setup first, because the list download below targets the text folder.
    ''' </summary>
    Private Sub Window2_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        创建文件夹()
        Try
            My.Computer.Network.DownloadFile("http://" & 服务器网址 & "/cosmo_data/text/ui_list.txt", "C:\Evrato\Cosmo\text\ui_list.evrato", "", "", False, 1000000, True)  '软件语言列表
        Catch ex As Exception  '下载失败时不留文件，由下面提示
        End Try
        ' Tests only that the file exists, not that the download above succeeded.
        If My.Computer.FileSystem.FileExists("C:\Evrato\Cosmo\text\ui_list.evrato") Then
            Dim parser0 As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser("C:\Evrato\Cosmo\text\ui_list.evrato")
            Try
                parser0.SetDelimiters(New String() {","}) '使用“,”分隔符分隔字段。
                ' Only the first line is read, and each comma-separated field becomes one choice;
                ' a line "zh,en" gives two items.
                Dim currentRow As String() = parser0.ReadFields() '读取字段到相应的数组元素。
                Dim currentField As String
                For Each currentField In currentRow
                    ComboBox1.Items.Add(currentField)
                Next
                ' Selects the first listed language, so Button1 has a value even if the user picks
                ' nothing.
                ComboBox1.Text = ComboBox1.Items(0)
            Finally
                parser0.Close()
            End Try
        Else : MsgBox("初始化语言文件失败、")

        End If

    End Sub

End Class
