''' <summary>
''' Keeps an ordered list of toolbar button descriptions and looks them up by type, by position or
''' by name. AddButton builds a clsButton from its arguments, derives four image file names from one
''' base name, appends the button and bumps a running count. Add appends a ready-made button without
''' touching that count. The Show flag links the members: HideAll clears it on every button, after
''' which the position and name lookups skip those buttons, while the type lookup ignores the flag.
''' Lookups scan in insertion order and return the first match, or Nothing when nothing matches.
''' </summary>
Public Class clsButtons
    Inherits CollectionBase

    ''' <summary>
    ''' Counts only buttons created through AddButton, so after any call to Add this differs from
    ''' the list's Count.
    ''' </summary>
    Private miTotalButtons As Integer = 0

    Sub Add(ByVal p_Button As clsButton)

        List.Add(p_Button)

    End Sub

    ''' <summary>
    ''' Sets every button property except but_Checked, which stays False. bCheckBoxType is False
    ''' when omitted.
    ''' </summary>
    Function AddButton(ByVal sButName As String, ByVal eButType As clsButton.ButtonTypes, ByVal bShow As Boolean, ByVal iLoc As Integer, _
                       ByVal sText As String, ByVal sButImage As String, ByVal bEnabled As Boolean, ByVal bSepeartor As Boolean, Optional ByVal bCheckBoxType As Boolean = False) As clsButton

        Dim pButton As New clsButton
        With pButton
            .but_Name = sButName
            .but_Type = eButType
            .but_Show = bShow
            .but_Loc = iLoc
            .but_Text = sText
            .but_Enabled = bEnabled
            .but_Seperator = bSepeartor
            .but_CheckBox = bCheckBoxType
            .but_Image = sButImage
            ' Each suffix is appended to the base name as given, so a base of "save" yields
            ' save_bn.png, save_bd.png, save_sd.png and save_sn.png, while but_Image keeps the
            ' bare base.
            .but_Image_BN = sButImage & "_bn.png"
            .but_Image_BD = sButImage & "_bd.png"
            .but_Image_SD = sButImage & "_sd.png"
            .but_Image_SN = sButImage & "_sn.png"
        End With
        List.Add(pButton)
        miTotalButtons += 1
        Return pButton

    End Function
    ''' <summary>
    ''' Also matches hidden buttons. If two buttons share a type, the one added first is returned.
    ''' </summary>
    Function GetButton(ByVal eButType As clsButton.ButtonTypes) As clsButton

        For Each pButton As clsButton In List
            If pButton.but_Type = eButType Then Return pButton
        Next pButton

    End Function
    ''' <summary>
    ''' Only visible buttons match, so after HideAll this returns Nothing until a button at that
    ''' location has but_Show set to True again.
    ''' </summary>
    Function GetButton(ByVal iLoc As Integer) As clsButton

        For Each pButton As clsButton In List
            If pButton.but_Loc = iLoc And pButton.but_Show = True Then Return pButton
        Next pButton

    End Function
    Function GetButton(ByVal sName As String) As clsButton

        For Each pButton As clsButton In List
            ' Lowercasing both sides makes the match case-insensitive, so "Save" finds a visible
            ' button named "SAVE".
            If pButton.but_Name.ToLower = sName.ToLower And pButton.but_Show = True Then Return pButton
        Next pButton

    End Function
    Function TotalButtons() As Integer

        Return miTotalButtons

    End Function
    ''' <summary>
    ''' Clears only the Show flag; the buttons stay in the list and TotalButtons is unchanged.
    ''' </summary>
    Function HideAll()

        Dim pButton As clsButton
        For Each pButton In List
            pButton.but_Show = False
        Next

    End Function

End Class
''' <summary>
''' Holds one toolbar button's settings. Each property reads and writes its own backing field with
''' no checks or side effects.
''' </summary>
Public Class clsButton

    ''' <summary>
    ''' Values run from 1 to 36, so a but_Type left at its default of 0 matches no named member.
    ''' </summary>
    Public Enum ButtonTypes As Integer
        TLB_NEW = 1
        TLB_EDIT = 2
        TLB_SAVE = 3
        TLB_DELETE = 4
        TLB_INFORMATION = 5
        TLB_SORT = 6
        TLB_DOCK_HORZ = 7
        TLB_PRINT = 8
        TLB_IMPORT = 9
        TLB_EXPORT = 10
        TLB_OPEN = 11
        TLB_FILTER = 12
        TLB_SEARCH = 13
        TLB_MAP_FULL_EXTENT = 14
        TLB_MAP_ZOOM_IN = 15
        TLB_MAP_ZOOM_IN_RUB = 16
        TLB_MAP_ZOOM_OUT = 17
        TLB_MAP_ADD_LAYER = 18
        TLB_MAP_FULL_SCREEN = 19
        TLB_MAP_SELECT_TO_HIGHLIGHT = 20
        TLB_MAP_CLEAR_HIGHLIGHTED = 21
        TLB_MAP_ZOOM_HIGHLIGHT = 22
        TLB_MAP_LABELS = 23
        TLB_MAP_NORTH = 24
        TLB_MAP_HIDE_PANEL = 25
        TLB_MAP_ADD_INSET = 26
        TLB_MAP_PAN = 27
        TLB_MAP_SELECT = 28
        TLB_MAP_WORLDWIND = 29
        TLB_MAP_AREA = 30
        TLB_MAP_TIME = 31
        TLB_MAP_INFO = 32
        TLB_MAP_LABEL_NUDGE = 33
        TLB_MAP_BASE_LAYER_CHANGE = 34
        TLB_MAP_LABEL_EDIT = 35
        TLB_MAP_BUFFER = 36

    End Enum

    Private meButtonType As clsButton.ButtonTypes
    Private mbButtonShow As Boolean
    Private msButtonText As String
    Private miButtonLoc As Integer
    Private mbButtonEnabled As Boolean
    Private mbButtonSeperator As Boolean
    Private mbButtonCheckBox As Boolean
    ''' <summary>
    ''' AddButton never sets this, so it stays False until but_Checked is assigned.
    ''' </summary>
    Private mbButtonChecked As Boolean
    Private msButtonName As String
    Private msButtonImage As String
    Private msButImg_BD As String
    Private msButImg_BN As String
    Private msButImg_SD As String
    Private msButImg_SN As String

    Public Property but_Name() As String
        Get
            Return msButtonName
        End Get
        Set(ByVal Value As String)
            msButtonName = Value
        End Set
    End Property
    Public Property but_Type() As ButtonTypes
        Get
            Return meButtonType
        End Get
        Set(ByVal Value As ButtonTypes)
            meButtonType = Value
        End Set
    End Property
    Public Property but_Show() As Boolean
        Get
            Return mbButtonShow
        End Get
        Set(ByVal Value As Boolean)
            mbButtonShow = Value
        End Set
    End Property
    Public Property but_Text() As String
        Get
            Return msButtonText
        End Get
        Set(ByVal Value As String)
            msButtonText = Value
        End Set
    End Property
    Public Property but_Loc() As Integer
        Get
            Return miButtonLoc
        End Get
        Set(ByVal Value As Integer)
            miButtonLoc = Value
        End Set
    End Property
    Public Property but_Enabled() As Boolean
        Get
            Return mbButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbButtonEnabled = Value
        End Set
    End Property
    Public Property but_Seperator() As Boolean
        Get
            Return mbButtonSeperator
        End Get
        Set(ByVal Value As Boolean)
            mbButtonSeperator = Value
        End Set
    End Property
    Public Property but_CheckBox() As Boolean
        Get
            Return mbButtonCheckBox
        End Get
        Set(ByVal Value As Boolean)
            mbButtonCheckBox = Value
        End Set
    End Property
    Public Property but_Checked() As Boolean
        Get
            Return mbButtonChecked
        End Get
        Set(ByVal Value As Boolean)
            mbButtonChecked = Value
        End Set
    End Property
    Public Property but_Image() As String
        Get
            Return msButtonImage
        End Get
        Set(ByVal Value As String)
            msButtonImage = Value
        End Set
    End Property
    Public Property but_Image_BN() As String
        Get
            Return msButImg_BN
        End Get
        Set(ByVal Value As String)
            msButImg_BN = Value
        End Set
    End Property
    Public Property but_Image_BD() As String
        Get
            Return msButImg_BD
        End Get
        Set(ByVal Value As String)
            msButImg_BD = Value
        End Set
    End Property
    Public Property but_Image_SN() As String
        Get
            Return msButImg_SN
        End Get
        Set(ByVal Value As String)
            msButImg_SN = Value
        End Set
    End Property
    Public Property but_Image_SD() As String
        Get
            Return msButImg_SD
        End Get
        Set(ByVal Value As String)
            msButImg_SD = Value
        End Set
    End Property

End Class
