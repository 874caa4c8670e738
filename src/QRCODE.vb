' Declares module-level arrays shared across this partial module; no array is given bounds or
' values in these lines, so each stays Nothing until assigned.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Module QRCODE
#Region "数据定义"
    ''' <summary>
    ''' Each array is declared without bounds, so indexing it before assignment throws.
    ''' </summary>
    Private jiucuo7(), jiucuo10(), jiucuo13(), jiucuo15(), jiucuo16(), jiucuo17(), jiucuo18(), jiucuo20(), jiucuo22(), jiucuo24(), _
        jiucuo26(), jiucuo28(), jiucuo30(), jiucuo32(), jiucuo34(), jiucuo36(), jiucuo40(), jiucuo42(), jiucuo44(), jiucuo46() As Byte
    Private jiucuo48(), jiucuo50(), jiucuo52(), jiucuo54(), jiucuo56(), jiucuo58(), jiucuo60(), jiucuo62(), jiucuo64(), jiucuo66(), jiucuo68() As Byte

    '#############一、版本、码容量表#################
    '1、版本
    Public bbrl(,) As Integer
    ''' <summary>
    ''' Public, like bbrl and bmb, so code outside the module can reach it.
    ''' </summary>
    Public bbzrl() As Integer

    '############二、纠错等级表################
    Private jcmk(,) As Byte

    '#############三、掩码模式########################
    Private mkmz(,) As Byte

    '#############四、数据模式#######################
    Private sjmz(,) As Byte
    ''' <summary>
    ''' Byte elements cap every entry at 255.
    ''' </summary>
    Private jcrl(,) As Byte

    '#############五、ALPHA字符和数值表#################################
    Private alpha(,) As Byte

    '#############六、剩余码位数##############################
    Private jzmk() As Byte


    '############七、版本信息#######################
    Private bbxx() As String

    ''' <summary>
    ''' Public String array, declared outside the numbered headings.
    ''' </summary>
    Public bmb() As String
#End Region
End Module
