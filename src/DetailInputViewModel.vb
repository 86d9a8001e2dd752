' Holds one slip detail row for editing, built either from a stored sales detail (UriageDetail) or
' from an order detail (JucyuDetail). Both loading constructors copy the source fields, choose
' plain or S-suffixed amount fields by tax division, then fill the name, standard price and stock
' by detail division through product or department lookups. Only Kubn, Jan, TaxKubn and Urkei
' raise PropertyChanged, and only when the value really changes. Once a row is linked to an order
' detail, renaming it writes the name back into that order detail.
Option Explicit On
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports.Export.Pdf.Page
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports GrapeCity.Win.MultiRow.Design
Imports GrapeCity.Win.MultiRow.Serialization
Imports H0501QF.Design
Imports GrapeCity.Win.MultiRow.InputMan
Imports clsQFLA

''' <summary>伝票明細</summary>
Public Class DetailInputViewModel
    Implements INotifyPropertyChanged, clsQFLA.ITotalCalculable

    Private KubnValue As Integer
    ''' <summary>区分</summary>
    Public Property Kubn() As Integer
        Get
            Return KubnValue
        End Get
        Set(ByVal value As Integer)
            ' The inequality check keeps re-setting the same value from raising PropertyChanged;
            ' Jan, TaxKubn and Urkei follow the same pattern.
            If KubnValue <> value Then
                KubnValue = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private JanValue As Long
    ''' <summary>商品コード</summary>
    Public Property Jan() As Long
        Get
            Return JanValue
        End Get
        Set(ByVal value As Long)
            If JanValue <> value Then
                JanValue = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private _SyohnNm As String
    ''' <summary>商品名</summary>
    Public Property SyohnNm() As String
        Get
            Return _SyohnNm
        End Get
        Set(ByVal value As String)
            _SyohnNm = value
            ' This write-through only happens after RelateJucyuDetail is set, and it raises no
            ' PropertyChanged.
            If RelateJucyuDetail IsNot Nothing Then
                RelateJucyuDetail.strSNM = value
            End If
        End Set
    End Property

    ''' <summary>数量</summary>
    Public Property Kosu As Decimal

    Private _Kakeritu As Decimal
    ''' <summary>掛売り率(Optional)</summary>
    Public Property Kakeritu() As Decimal
        Get
            Return _Kakeritu
        End Get
        Set(ByVal value As Decimal)
            _Kakeritu = value
        End Set
    End Property

    Private _Urkin As Decimal
    ''' <summary>売上金額(Optional)</summary>
    Public Property Urkin() As Decimal
        Get
            Return _Urkin
        End Get
        Set(ByVal value As Decimal)
            _Urkin = value
        End Set
    End Property


    ''' <summary>
    ''' The loading constructors read this first: 1 picks the S-suffixed amount and price fields,
    ''' while 0 and 2 pick the plain ones. Any other value leaves Urkin, Urkei, Dkin and StdUkin at
    ''' zero.
    ''' </summary>
    Private TaxKubnValue As Integer
    ''' <summary>消費税区分</summary>
    Public Property TaxKubn() As Integer
        Get
            Return TaxKubnValue
        End Get
        Set(ByVal value As Integer)
            If TaxKubnValue <> value Then
                TaxKubnValue = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property


    Private _Memo As String
    ''' <summary>商品名 摘要</summary>
    Public Property Memo() As String
        Get
            Return _Memo
        End Get
        Set(ByVal value As String)
            _Memo = value
        End Set
    End Property

    Private _Bumon As Integer
    Public Property Bumon() As Integer
        Get
            Return _Bumon
        End Get
        Set(ByVal value As Integer)
            _Bumon = value
        End Set
    End Property

    Private _Hinban As String
    ''' <summary>品番</summary>
    Public Property Hinban() As String
        Get
            Return _Hinban
        End Get
        Set(ByVal value As String)
            _Hinban = value
        End Set
    End Property

    Private _Color As String
    ''' <summary>商品色</summary>
    Public Property Color() As String
        Get
            Return _Color
        End Get
        Set(ByVal value As String)
            _Color = value
        End Set
    End Property

    Private _SSize As String
    Public Property SSize() As String
        Get
            Return _SSize
        End Get
        Set(ByVal value As String)
            _SSize = value
        End Set
    End Property

    ''' <summary>在庫数</summary>
    Public Property ZKosu() As Decimal

    ''' <summary>入数</summary>
    Public Property Irisuu() As Decimal

    Public Property Box() As Decimal

    ''' <summary>単位</summary>
    Public Property Tani() As Integer

    ''' <summary>単位名</summary>
    Public Property TaniName() As String

    ''' <summary>定価(Optional)</summary>
    Public Property Teika() As Decimal

    ''' <summary>売価基準額</summary>
    Public Property StdUkin() As Decimal

    ''' <summary>単価</summary>
    Public Property Dkin As Decimal

    Private UrkeiValue As Decimal
    ''' <summary>売上金額 or 値引け額</summary>
    Public Property Urkei As Decimal
        Get
            Return UrkeiValue
        End Get
        Set(ByVal value As Decimal)
            If UrkeiValue <> value Then
                UrkeiValue = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private _Open1 As String
    ''' <summary>予約</summary>
    Public Property Open1() As String
        Get
            Return _Open1
        End Get
        Set(ByVal value As String)
            _Open1 = value
        End Set
    End Property

    ''' <summary>
    ''' The order detail this row was loaded from. Only the JucyuDetail constructor sets it, and
    ''' SyohnNm writes through to it.
    ''' </summary>
    Private _RelateJucyuDetail As JucyuDetail
    Public Property RelateJucyuDetail() As JucyuDetail
        Get
            Return _RelateJucyuDetail
        End Get
        Set(ByVal value As JucyuDetail)
            _RelateJucyuDetail = value
        End Set
    End Property

    ''' <summary>
    ''' The sales detail this row was loaded from. Only the UriageDetail constructor sets it.
    ''' </summary>
    Private _baseData As clsQFLA.UriageDetail
    Public Property baseData() As clsQFLA.UriageDetail
        Get
            Return _baseData
        End Get
        Set(ByVal value As clsQFLA.UriageDetail)
            _baseData = value
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' CallerMemberName fills in the calling property, so a call from the Kubn setter raises the
    ''' event with "Kubn".
    ''' </summary>
    Private Sub NotifyPropertyChanged(<CallerMemberName> Optional propertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Starts all seven string properties as empty strings instead of Nothing. RelateJucyuDetail is
    ''' still Nothing here, so setting SyohnNm writes nowhere else.
    ''' </summary>
    Public Sub New()
        Me.Hinban = String.Empty
        Me.Color = String.Empty
        Me.SSize = String.Empty
        Me.SyohnNm = String.Empty
        Me.TaniName = String.Empty
        Me.Memo = String.Empty
        Me.Open1 = String.Empty
    End Sub

    ''' <summary>
    ''' Loads an existing sales detail and keeps it as baseData. The string defaults of the
    ''' parameterless constructor do not apply here, so SyohnNm stays Nothing unless a case below
    ''' sets it.
    ''' </summary>
    Public Sub New(m As UriageDetail, dao As clsQFLA.SyohnDao, bumonDao As clsQFLA.BumonDao)
        Me.baseData = m
        Me.Kubn = m.MeisaiKubn
        Me.Jan = m.lngJAN
        Me.Kosu = m.decKOSU
        Me.Kakeritu = m.decRITU
        Me.TaxKubn = m.intTAXKUBN
        Me.Bumon = m.intBUMON

        Me.Hinban = m.strHINBAN
        Me.Color = m.strCOLONAME
        Me.SSize = m.strSIZENAME

        ' For example, TaxKubn 1 takes decURKINS, decURKES and decDKINS, while TaxKubn 0 or 2
        ' takes decURKIN, decURKEN and decDKIN.
        Select Case Me.TaxKubn
            Case 0
                Me.Urkin = m.decURKIN
                Me.Urkei = m.decURKEN
                Me.Dkin = m.decDKIN
            Case 1
                Me.Urkin = m.decURKINS
                Me.Urkei = m.decURKES
                Me.Dkin = m.decDKINS
            Case 2
                Me.Urkin = m.decURKIN
                Me.Urkei = m.decURKEN
                Me.Dkin = m.decDKIN
        End Select

        Me.Irisuu = m.decIRISUU
        Me.Box = m.decHAKOSUU
        Me.Tani = m.intTANI
        Me.TaniName = m.strTANINM
        Me.Teika = m.decTEIKA
        Me.Open1 = m.strOPEN1
        Me.Memo = m.strMEMO1

        ' Kubn 1 looks the product up by store and JAN. On a hit it keeps the record, takes the
        ' standard price that matches the tax division and the stock quantity. The name always
        ' comes from the detail, whether or not the lookup hits.
        Select Case Me.Kubn
            Case 1
                Dim ret = dao.Find(m.intTENPO, Me.Jan)
                If ret IsNot Nothing Then
                    Me.stSyohn = ret.Value
                    Select Case Me.TaxKubn
                        Case 0
                            Me.StdUkin = stSyohn.mdecUKIN
                        Case 1
                            Me.StdUkin = stSyohn.mdecUKINS
                        Case 2
                            Me.StdUkin = stSyohn.mdecUKIN
                    End Select

                    Me.ZKosu = ret.Value.mdecZKOSU
                End If
                Me.SyohnNm = m.strSNM

            ' For Kubn 9 the memo text becomes the row's name, and the Memo copied above is
            ' cleared.
            Case 9
                Me.SyohnNm = m.strMEMO1
                Me.Memo = String.Empty
            ' Kubn 4 and 5 take the name from the department record for Bumon. If none is found,
            ' the name stays unset.
            Case 4, 5
                Dim ret = (New BumonDao(gobjCommDB)).Find(Me.Bumon)
                If ret IsNot Nothing Then
                    SyohnNm = ret.Value.mstrNM
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Product master record from the Kubn 1 lookup. It is only assigned when that lookup succeeds.
    ''' </summary>
    Public stSyohn As clsSYOHN.mclsSYOHN.Data

    ''' <summary>
    ''' Loads an order detail for the quantity still open. The open quantity is ordered minus
    ''' already delivered, floored at zero. Example: ordered 10 and delivered 4 gives Kosu 6, while
    ''' delivered 12 gives -2, which becomes 0.
    ''' </summary>
    Public Sub New(m As JucyuDetail, dao As clsQFLA.SyohnDao, bumonDao As clsQFLA.BumonDao)
        Me.Kubn = m.MeisaiKubn
        Me.Jan = m.lngJAN
        Me.Kosu = m.decKOSU - m.decDEKOSU
        If Me.Kosu < 0 Then Me.Kosu = 0
        Me.Kakeritu = m.decRITU
        Me.TaxKubn = m.intTAXKUBN
        Me.Bumon = m.intBUMON

        Me.Hinban = m.strHINBAN
        Me.Color = m.strCOLONAME
        Me.SSize = m.strSIZENAME

        Select Case Me.TaxKubn
            Case 0
                Me.Urkin = m.decURKIN
                Me.Urkei = m.decURKEN
                Me.Dkin = m.decDKIN
            Case 1
                Me.Urkin = m.decURKINS
                Me.Urkei = m.decURKES
                Me.Dkin = m.decDKINS
            Case 2
                Me.Urkin = m.decURKIN
                Me.Urkei = m.decURKEN
                Me.Dkin = m.decDKIN
        End Select
        '返品分は定数分計算しておく必要有
        If m.decDEKOSU <> 0 Then
            Dim Rd As New clsQFLA.Rounding
            ' The amount is recomputed from the open quantity, rounded to 0 decimals with the
            ' gintRound売価 mode. Example: Urkin 150 and Kosu 6 give Urkei 900. When nothing has
            ' been delivered, the stored amount is kept.
            Me.Urkei = Rd.Round(Me.Urkin * Me.Kosu, 0, gintRound売価)
        End If

        Me.Irisuu = m.decIRISUU
        Me.Tani = m.intTANI
        Me.TaniName = m.strTANINM
        Me.Teika = m.decTEIKA
        Me.Open1 = m.strOPEN1

        ' Uses the same division rules as the sales constructor. Because the order detail is not
        ' linked yet, these SyohnNm assignments do not write back into m.
        Select Case Me.Kubn
            Case 1
                Dim ret = dao.Find(m.intTENPO, Me.Jan)
                If ret IsNot Nothing Then
                    Me.stSyohn = ret.Value
                    Select Case Me.TaxKubn
                        Case 0
                            Me.StdUkin = stSyohn.mdecUKIN
                        Case 1
                            Me.StdUkin = stSyohn.mdecUKINS
                        Case 2
                            Me.StdUkin = stSyohn.mdecUKIN
                    End Select

                    Me.ZKosu = ret.Value.mdecZKOSU
                End If
                Me.SyohnNm = m.strSNM

            Case 9
                Me.SyohnNm = m.strMEMO1
                Me.Memo = String.Empty
            Case 4, 5
                Dim ret = (New BumonDao(gobjCommDB)).Find(Me.Bumon)
                If ret IsNot Nothing Then
                    SyohnNm = ret.Value.mstrNM
                End If
        End Select

        ' The link is set last. From here on, every SyohnNm change updates m.strSNM.
        Me.RelateJucyuDetail = m
    End Sub

End Class
