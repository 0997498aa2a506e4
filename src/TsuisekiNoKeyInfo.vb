''' <summary>
''' Groups the four values that key a tracking number: KanriNo, KamotsuShohinCode,
''' TsuisekiNoShikibetsuCode and a payment type. The constructor sets each string to empty and the
''' payment type to None, so none of them reads as Nothing before first assignment.
''' </summary>
Public Class TsuisekiNoKeyInfo
    Sub New()
        Me.KanriNo = String.Empty
        Me.KamotsuShohinCode = String.Empty
        ' None is the enum's zero value, so this matches the field's own default and only makes
        ' the starting state explicit.
        Me.PaymentType = TsuisekiNoPaymentType.None
        Me.TsuisekiNoShikibetsuCode = String.Empty
    End Sub

    ''' <summary>
    ''' Each accessor passes the value straight through to its private field without checks, so a
    ''' caller can still assign Nothing after construction.
    ''' </summary>
    Public Property KanriNo As String
        Get
            Return _kanriNo
        End Get
        Set(ByVal Value As String)
            _kanriNo = Value
        End Set
    End Property
    Private _kanriNo As String

    Public Property KamotsuShohinCode As String
        Get
            Return _kamotsuShohinCode
        End Get
        Set(ByVal Value As String)
            _kamotsuShohinCode = Value
        End Set
    End Property
    Private _kamotsuShohinCode As String


    ''' <summary>
    ''' 追跡No.識別コード
    ''' </summary>
    Public Property TsuisekiNoShikibetsuCode As String
        Get
            Return _TsuisekiNoShikibetsuCode
        End Get
        Set(ByVal Value As String)
            _TsuisekiNoShikibetsuCode = Value
        End Set
    End Property
    Private _TsuisekiNoShikibetsuCode As String


    Public Property PaymentType As TsuisekiNoPaymentType
        Get
            Return _PaymentType
        End Get
        Set(ByVal Value As TsuisekiNoPaymentType)
            _PaymentType = Value
        End Set
    End Property
    Private _PaymentType As TsuisekiNoPaymentType

End Class

''' <summary>
''' Each member is given a fixed integer from 0 to 3, so the numeric form of a stored or compared
''' value stays the same even if members are reordered.
''' </summary>
Public Enum TsuisekiNoPaymentType
    None = 0
    NotPayment = 1
    ExistsWaku = 2
    Necessary = 3
End Enum
