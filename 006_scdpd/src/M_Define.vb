' Holds the constants and shared arrays the application reads: the database file path and password
' used by GetKanku, a set of web addresses, window and picture sizes, and integer index positions
' in three layouts. It also declares a five-level message enum with four integer arrays.
' Everything is Public at module level, so every other module can use these names without
' qualification.
Option Explicit On
Option Strict On

Module M_Define

    '/*--------------------------------------------------------------------------------------*/
    '/* 定数定義
    '/*--------------------------------------------------------------------------------------*/
    Public Const DBPASS As String = "<db-password>"
    ''' <summary>
    ''' GetKanku assigns this to FileFullPath and DBPASS to Password before opening the connection.
    ''' </summary>
    Public Const DBFILEPATH As String = "\Data\DB_KEIKAKUTEIDEN.sdf"
    ''' <summary>
    ''' Nine address constants with suffixed names come first, followed by two further addresses.
    ''' </summary>
    Public Const TEPCOURL As String = "http://www.tepco.co.jp"
    Public Const THPCOURL As String = "http://www.tohoku-epco.co.jp"
    Public Const KEPCOURL As String = "http://www.kepco.co.jp/"
    Public Const QDENURL As String = "http://www.kyuden.co.jp/"
    Public Const CEPCOURL As String = "http://www.chuden.co.jp/"
    Public Const HEPCOURL As String = "http://www.hepco.co.jp/"
    Public Const YONDENURL As String = "http://www.yonden.co.jp/"
    Public Const RIKUDENURL As String = "http://www.rikuden.co.jp/"
    Public Const ENERGIAURL As String = "http://www.energia.co.jp/"
    Public Const SDGOJPURL As String = "http://setsuden.go.jp/"
    Public Const MSPOWERPLANURL As String = "http://technet.microsoft.com/ja-jp/windows/gg715287"

    ''' <summary>
    ''' Window height bounds, 221 apart.
    ''' </summary>
    Public Const MAINWINDOW_H_MIN As Integer = 267
    Public Const MAINWINDOW_H_MAX As Integer = 488

    ''' <summary>
    ''' Nine integer constants, one unsuffixed and eight suffixed, matching the nine suffixed
    ''' address constants above.
    ''' </summary>
    Public Const JINKO As Integer = 4500
    Public Const JINKO_THK As Integer = 1170
    Public Const JINKO_KEPCO As Integer = 2097
    Public Const JINKO_QDEN As Integer = 1320
    Public Const JINKO_CDEN As Integer = 1600
    Public Const JINKO_HEPCO As Integer = 550
    Public Const JINKO_YDEN As Integer = 403
    Public Const JINKO_RDEN As Integer = 298
    Public Const JINKO_ENERG As Integer = 755

    ''' <summary>
    ''' Each of the three index sets has the same layout: EXPECT is POWER plus 3 (34→37, 50→53,
    ''' 37→40) and E is J plus 1 (40→41, 72→73, 46→47).
    ''' </summary>
    Public Const MAXTOMORROWPOWER_IDX As Integer = 34
    Public Const MAXTOMORROWEXPECT_IDX As Integer = 37
    Public Const MESSAGEIDX_J As Integer = 40
    Public Const MESSAGEIDX_E As Integer = 41

    Public Const MAXTOMORROWPOWER_IDX_CEPCO As Integer = 50
    Public Const MAXTOMORROWEXPECT_IDX_CEPCO As Integer = 53
    Public Const MESSAGEIDX_J_CEPCO As Integer = 72
    Public Const MESSAGEIDX_E_CEPCO As Integer = 73

    Public Const MAXTOMORROWPOWER_IDX_KEPCO As Integer = 37
    Public Const MAXTOMORROWEXPECT_IDX_KEPCO As Integer = 40
    Public Const MESSAGEIDX_J_KEPCO As Integer = 46
    Public Const MESSAGEIDX_E_KEPCO As Integer = 47

    ''' <summary>
    ''' Start and end pairs with start below end in every pair; the default pair runs from 44 to
    ''' 331, while the H pair covers only 8 to 31.
    ''' </summary>
    Public Const PDATAIDX_START As Integer = 44
    Public Const PDATAIDX_END As Integer = 331

    Public Const PDATAIDX_KANSAI_START As Integer = 49
    Public Const PDATAIDX_KANSAI_END As Integer = 528
    Public Const PDATAIDX_Q_START As Integer = 8
    Public Const PDATAIDX_Q_END As Integer = 295
    Public Const PDATAIDX_C_START As Integer = 76
    Public Const PDATAIDX_C_END As Integer = 315
    Public Const PDATAIDX_H_START As Integer = 8
    Public Const PDATAIDX_H_END As Integer = 31
    Public Const PDATAIDX_Y_START As Integer = 8
    Public Const PDATAIDX_Y_END As Integer = 273


    ''' <summary>
    ''' Five levels with values 0–4; only four arrays follow, named C1 to C4.
    ''' </summary>
    Public Enum MESSAGE_LEVEL
        L0 = 0
        L1
        L2
        L3
        L4
    End Enum

    ''' <summary>
    ''' Each array holds three integers between 0 and 255. These are mutable public fields, not
    ''' constants, so any code can change their contents at runtime.
    ''' </summary>
    Public MESSAGE_C1() As Integer = {192, 255, 192}
    Public MESSAGE_C2() As Integer = {255, 255, 192}
    Public MESSAGE_C3() As Integer = {255, 192, 128}
    Public MESSAGE_C4() As Integer = {255, 192, 192}

    ''' <summary>
    ''' Each picture size is its window size minus 4 in both modes: 438→434, 451→447, 146→142 and
    ''' 150→146.
    ''' </summary>
    Public Const MAPWINDOW_W_NML As Integer = 438
    Public Const MAPWINDOW_H_NML As Integer = 451
    Public Const MAPWINDOW_W_MIN As Integer = 146
    Public Const MAPWINDOW_H_MIN As Integer = 150
    Public Const MAPPIC_W_NML As Integer = 434
    Public Const MAPPIC_H_NML As Integer = 447
    Public Const MAPPIC_W_MIN As Integer = 142
    Public Const MAPPIC_H_MIN As Integer = 146

End Module
