Public Class cntlPokerTable

    Event fileDropped(ByVal filename As String)

    'Private Structure to keep/save players status on table
    Private Structure playerData
        ''' <summary>
        ''' One entry per table position 0..10. Which seat number lands on which index depends on
        ''' the table size, as seatToIdx shows; seat = index+1 holds only for seats 1-5 on a 10-seat
        ''' table.
        ''' </summary>
        Dim isPlaying As Boolean                                                'true if player at seat
        Dim isStillPlaying As Boolean                                           'true when player hasn't folded
        Dim name As String                                                      'NOTE! Seat no = index+1 (index starts at 0)
        Dim money As Long                                                       'money left by player in cents
        Dim isAllIn As Boolean
        Dim wonMoney As Long                                                    'so far during the current hand (in cents)
        Dim isDisconnected As Boolean
        Dim nameBox_x As Integer                                               'pos of playernames on table
        Dim nameBox_y As Integer
        Dim button_x As Integer
        Dim button_y As Integer
        Dim smallCard_x As Integer                                              'pos for a smallCard
        Dim smallCard_y As Integer
        ''' <summary>
        ''' cards and card_handles are parallel: slot i of both belongs to the same hand card, and a
        ''' handle of -1 means nothing is drawn for that slot.
        ''' </summary>
        Dim cards() As Integer                                                  'card id 0-51, -1 not out
        Dim card_handles() As Integer                                           'handles in the drawing system
    End Structure

    'Private Structure to keep/save stacks status on table
    Private Structure stackData
        ''' <summary>
        ''' updatePlayerStackOnScreen and updateTablePotOnScreen keep amount and handle in step: an
        ''' amount of 0 always ends with handle -1.
        ''' </summary>
        Dim amount As Long                                                      'in cents
        Dim handle As Integer                                                   '-1 not drawn
        Dim x As Integer                                                        'pot position  (used for when animating a win)
        Dim y As Integer
        Dim alignment As Integer                                                'stack align -1,0,1 for left center or right
    End Structure

    'This class encapsulates all data that differ during the betting rounds
    'The class is then used when undoing
    '(if more data has to be saved then they should be put in here)
    Private Class clsChangingData
        ''' <summary>
        ''' Everything that betting, dealing and wins change lives here, so one object can be copied
        ''' onto the undo list. Any field added here has to be copied in saveScreen and
        ''' gotoSavedScreen as well. tablepots(0) is the main pot, and higher indexes are side pots
        ''' in the order they were opened.
        ''' </summary>
        Public players(10) As playerData
        Public playerStacks(10) As stackData                            'players stacks
        Public tablepots(12) As stackData                                '0=main pot, 1.. side pots
        Public numCommonCardsOut As Integer
        Public numHandCardsOut As Integer
        Public someoneHasWon As Boolean
        Public currentPotNumber As Integer                                  '0=main pot, 1.. side pots

        'common cards on table, from 1 to 5 shared cards in texas holdem
        Public commonCards(4) As Integer                                 'index 0 = first card
        Public commonCardsHandles(4) As Integer

        'This handle is used when undoing. It identifies the screen saved by the drawing system.
        Public savedScreen As Integer

        ''' <summary>
        ''' The structure arrays start as Nothing, so each player's card arrays are allocated here
        ''' with 7 slots (0..6). Every loop over hand cards relies on that size.
        ''' </summary>
        Sub New()
            Dim x As Integer
            For x = 0 To 10                             'max 11 seats
                ReDim players(x).cards(6)               '7 cards are needed in 7-card stud
                ReDim players(x).card_handles(6)
            Next
        End Sub
    End Class


    'Public settings - cntlPokerTable control
    Public settings_showSiteName As Boolean = True
    Public settings_displayTableType As Boolean = True
    Public settings_tableTypeX As Integer = 320
    Public settings_tableTypeY As Integer = 274
    Public WriteOnly Property settings_nameboxplaying_backgroundcolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxplaying_backgroundcolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxplaying_namecolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxplaying_namecolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxplaying_moneycolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxplaying_moneycolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxplaying_actioncolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxplaying_actioncolor = Value
        End Set
    End Property


    Public WriteOnly Property settings_nameboxout_backgroundcolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxout_backgroundcolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxout_namecolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxout_namecolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxout_moneycolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxout_moneycolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxout_actioncolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxout_actioncolor = Value
        End Set
    End Property


    Public WriteOnly Property settings_nameboxacting_backgroundcolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxacting_backgroundcolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxacting_namecolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxacting_namecolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxacting_moneycolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxacting_moneycolor = Value
        End Set
    End Property
    Public WriteOnly Property settings_nameboxacting_actioncolor() As System.Drawing.Color
        Set(ByVal Value As System.Drawing.Color)
            drawTable.settings_nameboxacting_actioncolor = Value
        End Set
    End Property

    Public Property showGameInfo() As Boolean
        Get
            Return showGameInfoBox
        End Get
        Set(ByVal Value As Boolean)
            showGameInfoBox = Value
        End Set
    End Property

    Public WriteOnly Property soundOn() As Boolean
        Set(ByVal Value As Boolean)
            sound.soundOn = Value
        End Set
    End Property

    Public WriteOnly Property soundVolume() As Integer
        Set(ByVal Value As Integer)
            sound.volume = Value
        End Set
    End Property

    Public Property fourColorDeck() As Boolean
        Get
            fourColorDeck = drawTable.fourColorDeck
        End Get
        Set(ByVal Value As Boolean)
            drawTable.fourColorDeck = Value
        End Set
    End Property

    Public Property showOppCards() As Boolean
        Get
            showOppCards = setup_showOppCards
        End Get
        Set(ByVal Value As Boolean)
            setup_showOppCards = Value
        End Set
    End Property

    Public ReadOnly Property numberOfPots() As Integer
        Get
            ' Counts the current pot too, which can be an empty pot just opened after an all-in
            ' level.
            Return cg.currentPotNumber + 1
        End Get
    End Property


    Private tableSize As Integer                           'in nr of players
    Private heroName As String                              'name of the real player
    Private currencyUnit As String                          'eg $ 
    Private gameType As Integer                             '0 = standard TH, 1 = Omaha, 2 = Omaha hi low, 3 = 7 card stud
    Private cg As New clsChangingData                       'changing data (data that change during bet rounds)

    Private tablepos_commoncards_x(4) As Integer            'positions of common cards on table
    Private tablepos_commoncards_y(4) As Integer
    Private waitTimeAfterPlayerActions As Integer           'in millisec


    Private chipAmounts(14) As Long                         'for internal use. Contains chipAmounts in cents that the players has bet

    Private smallBlindAmount As Long
    Private bigBlindAmount As Long                          'used when placing blind + dead money on the table

    Private setup_showOppCards As Boolean = True            'set to true if opps hole cards should be shown

    Private numOfHandCards As Integer                       'number of hand cards given the players at dealing (4 in Omaha for instance)

    Private showGameInfoBox As Boolean = True               'true if the info box in the upper left corner should be shown

    Private seatOffset As Integer                           'if non-zero then the players are rotated +seatOffset on the table

    'Other variables
    Private isCashGame As Boolean
    Private isTournament As Boolean
    Private highestPotNumberWonFrom As Integer

    'flag_chipsToMainPotBeforeWins
    '   True when the chips should be moved to the main pot before the wins are animated. It's set when
    'a side pot has been won by another player than the winner of the main pot


    Private flag_chipsToMainPotBeforeWins As Boolean


    Const ACTIVE_POT_X As Integer = 395              'position of the active pot on table
    Const ACTIVE_POT_Y As Integer = 287

    Const MAIN_POT_X As Integer = 253
    Const MAIN_POT_Y As Integer = 297

    Const SIDEPOT1_X As Integer = 540
    Const SIDEPOT1_Y As Integer = 297

    Const LARGE_CARD_X_DIFF As Integer = 17

    'LARGE_CARD_Y_DIFF, The number pixels between the shown hand cards
    Const LARGE_CARD_Y_DIFF As Integer = 2

    'SMALL_CARD_x_DIFF, The number pixels between the cards when they are dealt
    Const SMALL_CARD_x_DIFF As Integer = 4

    'SMALL_CARD_Y_DIFF, The number pixels between the cards when they are dealt
    Const SMALL_CARD_Y_DIFF As Integer = 2

    'Coordinates of the dealer
    Const DEALER_X As Integer = 383
    Const DEALER_Y As Integer = 143

    Private sound As New clsSound

    Private drawTable As New clsDrawTable                                        'created with new to avoid any risk that it's not called with new
    Private evaluateHands As New clsEvaluateHands

    Private undoList As New Collection


    ' *************************************************************************************************
    '     User control  - init...
    ' *************************************************************************************************

    Private Sub cntlPokerTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        picTable.AllowDrop = True

        'Initialise alignment for the stacks on the table
        '   Stacks alignment = left, right or centre. So that the stacks always stand close to the table centre.
        cg.playerStacks(0).alignment = -1
        ' Positions 0..4 lie right of the table centre, 5 at the centre and 6..10 left of it,
        ' which is what picks -1, 0 or 1.
        cg.playerStacks(1).alignment = -1
        cg.playerStacks(2).alignment = -1
        cg.playerStacks(3).alignment = -1
        cg.playerStacks(4).alignment = -1
        cg.playerStacks(5).alignment = 0
        cg.playerStacks(6).alignment = 1
        cg.playerStacks(7).alignment = 1
        cg.playerStacks(8).alignment = 1
        cg.playerStacks(9).alignment = 1
        cg.playerStacks(10).alignment = 1

        Dim i As Integer
        ' Pots are always centred.
        For i = 0 To UBound(cg.tablepots)
            cg.tablepots(i).alignment = 0
        Next


        ' ************************************************************************************************
        '           Setup constant values for drawing positions on table
        ' ************************************************************************************************

        cg.playerStacks(0).x = 506 : cg.playerStacks(0).y = 165         'Initialise position for the stacks
        cg.playerStacks(1).x = 618 : cg.playerStacks(1).y = 188
        cg.playerStacks(2).x = 658 : cg.playerStacks(2).y = 265
        cg.playerStacks(3).x = 613 : cg.playerStacks(3).y = 323
        cg.playerStacks(4).x = 487 : cg.playerStacks(4).y = 357
        cg.playerStacks(5).x = 400 : cg.playerStacks(5).y = 356
        cg.playerStacks(6).x = 310 : cg.playerStacks(6).y = 354
        cg.playerStacks(7).x = 180 : cg.playerStacks(7).y = 336
        cg.playerStacks(8).x = 138 : cg.playerStacks(8).y = 265
        cg.playerStacks(9).x = 182 : cg.playerStacks(9).y = 190
        cg.playerStacks(10).x = 265 : cg.playerStacks(10).y = 165

        ' Name box positions also anchor the large hand cards drawn by the deal and show routines.
        cg.players(0).nameBox_x = 477 : cg.players(0).nameBox_y = 66    'initialise pos for names on table
        cg.players(1).nameBox_x = 663 : cg.players(1).nameBox_y = 121
        cg.players(2).nameBox_x = 690 : cg.players(2).nameBox_y = 241
        cg.players(3).nameBox_x = 645 : cg.players(3).nameBox_y = 372
        cg.players(4).nameBox_x = 467 : cg.players(4).nameBox_y = 428
        cg.players(5).nameBox_x = 350 : cg.players(5).nameBox_y = 428
        cg.players(6).nameBox_x = 233 : cg.players(6).nameBox_y = 428
        cg.players(7).nameBox_x = 38 : cg.players(7).nameBox_y = 370
        cg.players(8).nameBox_x = 2 : cg.players(8).nameBox_y = 240
        cg.players(9).nameBox_x = 34 : cg.players(9).nameBox_y = 121
        cg.players(10).nameBox_x = 219 : cg.players(10).nameBox_y = 66

        cg.players(0).button_x = 542 : cg.players(0).button_y = 127     'initialise pos for buttons on table
        cg.players(1).button_x = 644 : cg.players(1).button_y = 180
        cg.players(2).button_x = 667 : cg.players(2).button_y = 269
        cg.players(3).button_x = 618 : cg.players(3).button_y = 338
        cg.players(4).button_x = 489 : cg.players(4).button_y = 353
        cg.players(5).button_x = 335 : cg.players(5).button_y = 350
        cg.players(6).button_x = 239 : cg.players(6).button_y = 346
        cg.players(7).button_x = 132 : cg.players(7).button_y = 303
        cg.players(8).button_x = 114 : cg.players(8).button_y = 219
        cg.players(9).button_x = 167 : cg.players(9).button_y = 143
        cg.players(10).button_x = 297 : cg.players(10).button_y = 123

        ' Common card slots are 59 pixels apart on one row; dealOneCommonCard slides each new card
        ' from the previous slot to the next.
        tablepos_commoncards_x(0) = 252 : tablepos_commoncards_y(0) = 190
        tablepos_commoncards_x(1) = 311 : tablepos_commoncards_y(1) = 190
        tablepos_commoncards_x(2) = 370 : tablepos_commoncards_y(2) = 190
        tablepos_commoncards_x(3) = 429 : tablepos_commoncards_y(3) = 190
        tablepos_commoncards_x(4) = 488 : tablepos_commoncards_y(4) = 190
        ' smallCard is where dealt cards land before they are turned. Each further card is offset
        ' by SMALL_CARD_x_DIFF and SMALL_CARD_Y_DIFF.
        cg.players(0).smallCard_x = 507 : cg.players(0).smallCard_y = 125
        cg.players(1).smallCard_x = 613 : cg.players(1).smallCard_y = 155
        cg.players(2).smallCard_x = 659 : cg.players(2).smallCard_y = 236
        cg.players(3).smallCard_x = 639 : cg.players(3).smallCard_y = 316
        cg.players(4).smallCard_x = 520 : cg.players(4).smallCard_y = 351
        cg.players(5).smallCard_x = 363 : cg.players(5).smallCard_y = 349
        cg.players(6).smallCard_x = 271 : cg.players(6).smallCard_y = 351
        cg.players(7).smallCard_x = 143 : cg.players(7).smallCard_y = 329
        cg.players(8).smallCard_x = 105 : cg.players(8).smallCard_y = 244
        cg.players(9).smallCard_x = 135 : cg.players(9).smallCard_y = 158
        cg.players(10).smallCard_x = 238 : cg.players(10).smallCard_y = 125

        waitTimeAfterPlayerActions = 200

        ' drawTable.start must come first, since setTableSize and clearTable draw through it.
        ' tableSize is still 0 here, so setTableSize(10) always reaches drawTable.setTableSize.
        drawTable.start(picTable, panelHeader, txtHeader)
        setTableSize(10)
        clearTable()

    End Sub


    ' *************************************************************************************************
    '     Clear and delete  functions
    ' *************************************************************************************************

    'clear table, this sub deletes all objects on the table
    Public Sub clearTable()
        'Delete old table objects
        drawTable.deleteAllNameBoxes()
        drawTable.deleteHeader()
        drawTable.deleteAllStacks()
        drawTable.deleteAllCards()
    End Sub

    ' *************************************************************************************************
    '     Get status functions
    ' *************************************************************************************************

    Public ReadOnly Property numCardsOut() As Integer
        Get
            ' numHandCardsOut counts cards per player, not cards on the table. In Hold'em after
            ' the flop this returns 2 + 3 = 5.
            numCardsOut = cg.numCommonCardsOut + cg.numHandCardsOut
        End Get
    End Property


    'Returns the two first hand cards for the player on "seat"
    'card1 and card2 are -1 if the hole cards aren't yet dealt
    Public Sub get_currentCardsAtSeat(ByVal seat As Integer, _
                                       ByRef active As Boolean, _
                                       ByRef c1 As Integer, _
                                       ByRef c2 As Integer)

        'return values for c1 and c2
        '    -1 = no card
        '    0 - 51 = card

        Dim pidx As Integer

        ' The seat is rotated by seatOffset as in setPlayer.
        pidx = seatToIdx(addSeatOffset(seat))

        active = (seat <= tableSize) And cg.players(pidx).isPlaying And cg.players(pidx).isStillPlaying

        'players first hole card
        c1 = cg.players(pidx).cards(0)

        'players second hole card
        c2 = cg.players(pidx).cards(1)

    End Sub

    'Returns the common cards that are out on the table
    Public Sub get_currentCommunityCards(ByRef c1 As Integer, _
                                         ByRef c2 As Integer, _
                                         ByRef c3 As Integer, _
                                         ByRef c4 As Integer, _
                                         ByRef c5 As Integer)

        'return values
        '    -1 = no card
        '    0 - 51 = card

        c1 = -1
        c2 = -1
        c3 = -1
        c4 = -1
        c5 = -1
        If cg.numCommonCardsOut > 0 Then c1 = cg.commonCards(0)
        If cg.numCommonCardsOut > 1 Then c2 = cg.commonCards(1)
        If cg.numCommonCardsOut > 2 Then c3 = cg.commonCards(2)
        If cg.numCommonCardsOut > 3 Then c4 = cg.commonCards(3)
        If cg.numCommonCardsOut > 4 Then c5 = cg.commonCards(4)


    End Sub

    ' *************************************************************************************************
    '     Interface to hand data from the poker site
    ' *************************************************************************************************

    'tableType: 1 = cash game, 2 = tournament, other = unknown (then the table type is not displayed)
    'settings_tableTypeX, settings_tableTypeY: where on the table the table type should be displayed
    Public Sub newGame(ByVal gameID As String, _
                       ByVal tableName As String, _
                       ByVal iGameType As Integer, _
                       ByVal betLimit As String, _
                       ByVal smallBlind As Long, _
                       ByVal bigBlind As Long, _
                       ByVal startTime As String, _
                       ByVal itableSize As Integer, _
                       ByVal iHeroName As String, _
                       ByVal iCurrency As String, _
                       ByVal tableType As Integer, _
                       ByVal ante As Long, _
                       ByVal casinoSite As Integer, _
                       ByVal ihighestPotNumberWonFrom As Integer, _
                       ByVal iseatOffset As Integer)

        ' Amounts are in cents. Resets the whole table for a new hand. Players are added
        ' afterwards with setPlayer, and all undo snapshots of the previous hand are dropped.
        Dim m As String
        Dim gameTypeTxt As String                   'to be displayed on table
        Dim idx As Integer
        Dim seat As Integer
        Dim txt As String
        Dim d_smallBlind As Double
        Dim d_bigBlind As Double


        'Initialise data for poker hand
        ' **********************************
        heroName = iHeroName
        seatOffset = iseatOffset
        currencyUnit = iCurrency
        gameType = iGameType

        ' Table size and seatOffset are set before any seat is mapped, because setPlayer and
        ' setButton depend on both.
        setTableSize(itableSize)

        smallBlindAmount = smallBlind
        bigBlindAmount = bigBlind
        highestPotNumberWonFrom = ihighestPotNumberWonFrom
        clearTable()

        'Create table type
        ' --------------------------------------------------------------
        If tableType = 1 Then                                       'cash game
            If settings_displayTableType = False Then
                drawTable.setTableTypeUnknown()
            Else
                drawTable.setTableTypeCashgame(settings_tableTypeX, settings_tableTypeY)
            End If
            isTournament = False
            isCashGame = True
        ElseIf tableType = 2 Then                                   'tournament
            If settings_displayTableType = False Then
                drawTable.setTableTypeUnknown()
            Else
                drawTable.setTableTypeTournament(settings_tableTypeX, settings_tableTypeY)
            End If
            isTournament = True
            isCashGame = False
        Else
            drawTable.setTableTypeUnknown()
            isTournament = False
            isCashGame = False
        End If


        'create header = info  in upper left corner
        If settings_showSiteName = True Then
            drawTable.setPokerSite(casinoSite)
        End If
        ' Cents become currency units for the header: 25 and 50 show as 0.25/0.5, and 100 and 200
        ' as 1/2.
        d_smallBlind = smallBlind / 100
        d_bigBlind = bigBlind / 100
        txt = currencyUnit & d_smallBlind.ToString("0.##") & "/" & currencyUnit & d_bigBlind.ToString("0.##")
        If gameType = gameTypes.Omaha Then
            gameTypeTxt = "Omaha"
            numOfHandCards = 4
        ElseIf gameType = gameTypes.OmahaHiLow Then
            gameTypeTxt = "Omaha Hi/Low"
            numOfHandCards = 4
        ElseIf gameType = gameTypes.TexasHoldem Then
            gameTypeTxt = "Texas Hold'em"
            numOfHandCards = 2
        ElseIf gameType = gameTypes.SevenStud Then
            gameTypeTxt = "Seven Card Stud"
            numOfHandCards = 7
        Else
            ' An unknown game type falls back to Hold'em with 2 hand cards, so every hand-card
            ' loop still has a bound.
            gameTypeTxt = ""
            gameType = gameTypes.TexasHoldem
            numOfHandCards = 2                  'else it would be 0 if unknown game and that would lead to an error
        End If

        If showGameInfoBox Then
            m = betLimit & " " & gameTypeTxt & vbCrLf & "Blinds " & txt & vbCrLf
            If ante > 0 Then
                m = m & "Ante " & currencyUnit & Trim(Str(ante / 100)) & vbCrLf
            End If
            m = m & "Game #" & gameID & vbCrLf & startTime
            drawTable.setHeader(m)
        Else
            drawTable.deleteHeader()
        End If


        'reset stacks and names
        For seat = 0 To UBound(cg.playerStacks)
            cg.playerStacks(seat).amount = 0
            cg.playerStacks(seat).handle = -1
        Next
        For seat = 0 To UBound(cg.tablepots)
            cg.tablepots(seat).amount = 0
            cg.tablepots(seat).handle = -1
        Next

        For seat = 0 To 10
            'reset player data
            cg.players(seat).name = ""
            cg.players(seat).money = 0
            cg.players(seat).wonMoney = 0
            cg.players(seat).isPlaying = False
            cg.players(seat).isAllIn = False
            cg.players(seat).isDisconnected = False
        Next
        ' All 7 card slots of all 11 positions are reset, whatever the game type.
        For seat = 0 To 6                   'max 7 hand cards
            For idx = 0 To 10
                cg.players(idx).cards(seat) = -1
                cg.players(idx).card_handles(seat) = -1
            Next
        Next


        'Initialise other public variables
        cg.currentPotNumber = 0
        cg.someoneHasWon = False
        cg.numCommonCardsOut = 0
        cg.numHandCardsOut = 0
        flag_chipsToMainPotBeforeWins = False

        'Clear undo data
        clearSavedScreens()
    End Sub

    'The player with that name sits at the table on "seat".
    'The player has "money" left
    'If "active" is false then we set the player status to "sitting out"
    Public Sub setPlayer(ByVal seat As Integer, _
                         ByVal name As String, _
                         ByVal money As Long, _
                         ByVal active As Boolean, _
                         ByVal card1 As Integer, _
                         ByVal card2 As Integer, _
                         Optional ByVal card3 As Integer = -1, _
                         Optional ByVal card4 As Integer = -1, _
                         Optional ByVal card5 As Integer = -1, _
                         Optional ByVal card6 As Integer = -1, _
                         Optional ByVal card7 As Integer = -1 _
                         )

        ' Ignored for a seat outside 1..tableSize or a name that is empty after trimming. Card
        ' values outside 0..51 are stored as -1. The seat is rotated by seatOffset before mapping:
        ' seat 1 with offset 2 on a 6-seat table lands on seat 3, which is position 4.
        Dim pidx As Integer 'player index


        If seat < 1 Or seat > tableSize Then Exit Sub

        'Initialise unknown cards to -1
        If card1 < 0 Or card1 > 51 Then card1 = -1
        If card2 < 0 Or card2 > 51 Then card2 = -1
        If card3 < 0 Or card3 > 51 Then card3 = -1
        If card4 < 0 Or card4 > 51 Then card4 = -1
        If card5 < 0 Or card5 > 51 Then card5 = -1
        If card6 < 0 Or card6 > 51 Then card6 = -1
        If card7 < 0 Or card7 > 51 Then card7 = -1

        name = Trim(name)                           'some sites add extra spaces to the name
        If name = "" Then Exit Sub
        ' Negative money is shown as 0.
        If money < 0 Then money = 0

        pidx = seatToIdx(addSeatOffset(seat))
        With cg
            .players(pidx).name = name
            .players(pidx).money = money
            .players(pidx).isPlaying = active
            ' isStillPlaying starts equal to active, so a sitting-out player is never dealt cards.
            .players(pidx).isStillPlaying = active
            .players(pidx).cards(0) = card1
            .players(pidx).cards(1) = card2
            .players(pidx).cards(2) = card3
            .players(pidx).cards(3) = card4
            .players(pidx).cards(4) = card5
            .players(pidx).cards(5) = card6
            .players(pidx).cards(6) = card7
        End With
        makeNameBox(pidx, name, money, active)
    End Sub


    ' *************************************************************************************************
    '   Clear table status data, functions
    ' *************************************************************************************************

    Private Sub setTableSize(ByVal itableSize As Integer)

        'valid values for itableSize (nr of players) are 10, 8, 6, 5, 2
        If itableSize <= 2 Then
            itableSize = 2
        ElseIf itableSize <= 5 Then
            itableSize = 5
        ElseIf itableSize <= 6 Then
            itableSize = 6
        ElseIf itableSize <= 8 Then
            itableSize = 8
        Else
            itableSize = 10
        End If

        'if unchanged then exit
        If tableSize = itableSize Then
            Exit Sub
        End If

        ' Sizes are rounded up to a layout that exists: 3 or 4 become 5, 7 becomes 8, 9 and above
        ' become 10, and anything up to 2 becomes 2. The button is hidden and the layout redrawn
        ' only when the size actually changes.
        tableSize = itableSize
        drawTable.hideButton()
        drawTable.setTableSize(itableSize)

    End Sub


    'addSeatOffset, rotates the players on the table by seatOffset seats
    Private Function addSeatOffset(ByVal seat As Integer) As Integer

        ' Maps a seat into 1..tableSize after adding seatOffset, with one wrap in either
        ' direction. Example: on a 6-seat table, seat 5 with offset 3 gives 8 - 6 = 2, and seat 1
        ' with offset -2 gives -1 + 6 = 5.
        Dim tmp As Integer


        tmp = seat + seatOffset
        If tmp > tableSize Then
            tmp = tmp - tableSize
        End If

        If tmp < 1 Then
            tmp = tmp + tableSize
        End If

        addSeatOffset = tmp
        Exit Function


    End Function


    ' *************************************************************************************************
    '     Player betting actions
    ' *************************************************************************************************

    'f_rake is the rake taken by the site. If it's not given then the total of all pots is used
    Public Function collectRemainingRake(Optional ByVal f_rake As Long = -1) As Long

        ' Returns 0 without touching the table until a win has been recorded. In a tournament all
        ' pots are cleared without animation and 0 is returned. Otherwise the pots slide to the
        ' dealer and the sum of their amounts is returned, whatever f_rake says.
        Dim i As Integer
        Dim total As Long                   'total money in all pots

        total = 0

        If cg.someoneHasWon = False Then                                'collect rake only when the pots have been won
            Exit Function
        End If

        If isTournament Then                                'tournament = no rake
            drawTable.freeze()
            For i = 0 To UBound(cg.tablepots)
                If cg.tablepots(i).amount Then
                    cg.tablepots(i).amount = 0
                    updateTablePotOnScreen(i)
                End If
            Next
            drawTable.release()
            Exit Function
        End If

        ' The pot stacks must be animated before their amounts are zeroed, since
        ' updateTablePotOnScreen deletes a pot's drawing once its amount is 0.
        drawTable.animateInit(-1, -1)                                   'Animate the remaining pots to the dealer
        For i = 0 To UBound(cg.tablepots)
            If cg.tablepots(i).amount Then
                total = total + cg.tablepots(i).amount                  'find total rake before resetting the pots
                drawTable.animateAddObject(cg.tablepots(i).handle, DEALER_X, DEALER_Y)
            End If
        Next
        drawTable.animateNow()

        drawTable.freeze()
        For i = 0 To UBound(cg.tablepots)                               'after the animation then delete all the pots
            If cg.tablepots(i).amount Then
                cg.tablepots(i).amount = 0
                updateTablePotOnScreen(i)
            End If
        Next

        ' Example: pots of 150 and 50 cents with f_rake -1 draw a rake stack of 200 at the dealer.
        ' With f_rake 0 nothing is drawn, but 200 is still returned.
        If f_rake < 0 Then
            f_rake = total
        End If

        'f_rake
        ' -1 => Rake not given by the site => total is used
        ' 0  => No rake is shown
        ' > 0 Rake given by the site
        If f_rake > 0 Then
            drawTable.drawStack(DEALER_X, DEALER_Y, f_rake, currencyUnit, False, 0, -1)
        End If
        drawTable.release()


        collectRemainingRake = total
    End Function


    'Deals hand cards or common cards
    Sub dealing(Optional ByVal c1 As Integer = -999, Optional ByVal c2 As Integer = -999, Optional ByVal c3 As Integer = -999, Optional ByVal c4 As Integer = -999, Optional ByVal c5 As Integer = -999)

        ' Optional arguments of -999 mark cards not given. In 7-card stud every call only collects
        ' the bets and clears action texts. In other games the first call deals the hole cards
        ' (one card at a time in Hold'em, to all players at once otherwise), and later calls
        ' collect the bets and deal one to three common cards.
        If gameType = gameTypes.SevenStud Then                                            '7-card stud
            playersStacksToPot_unlessAllInScenario()
            removeActionTextsForPlayersInHand()             'action texts, Called etc should be removed when dealing
        ElseIf cg.numHandCardsOut = 0 Then                             'hand cards has never been dealt before
            If gameType = gameTypes.TexasHoldem Then                                       'TH
                dealPlayerCardsSerial()
            Else                                                        'omaha
                dealPlayerCardsParallel()
            End If
        Else                                                            'hand cards has been dealt before
            playersStacksToPot_unlessAllInScenario()
            removeActionTextsForPlayersInHand()             'action texts, Called etc should be removed when dealing

            If c1 = -999 Then
                'populate based on poker script
            End If
            ' Only the given cards are dealt: c1 alone for turn and river, c1..c3 for the flop. c4
            ' and c5 are not used.
            If c2 = -999 Then 'missing 2 card
                dealCommonCard(c1)
            ElseIf c3 = -999 Then 'missing 3 card
                dealCommonCard(c1, c2)
            Else
                dealCommonCard(c1, c2, c3)
            End If
        End If

    End Sub

    'Deals the hand cards one player at a time. Each card is turned as soon as it is dealt.
    Private Sub dealPlayerCardsSerial()

        ' Deals cards in rounds: slot 0 to every player still in, then slot 1, and so on. Each
        ' card is animated on its own from the dealer and, if it may be shown, is turned and moved
        ' next to the name box at once.
        Dim cardIdx As Integer                  '0=first hand card, 1=second hand card, ...
        Dim pidx As Integer                     'player idx
        Dim x As Integer                        'x/y-pos diffs to get to next hand card
        Dim y As Integer
        Dim handle As Integer                   'handle in the drawing system
        Dim card As Integer
        Dim x_pos As Integer                    'position for cards
        Dim y_pos As Integer
        Dim heroIdx As Integer                  'Index for hero
        Dim iNumOfHandCards As Integer          'num of hand cards to be dealt, 3 when the first 7-card stud hand cards are dealt

        heroIdx = nameToIdx(heroName)


        ' Stops once all numOfHandCards slots are filled, so extra calls deal nothing and the
        ' 7-slot card arrays are never overrun.
        If cg.numHandCardsOut >= numOfHandCards Then Exit Sub

        ' Large cards are placed relative to the name box. With 2 cards the first sits at
        ' nameBox_x + 13, nameBox_y - 47, and each further card lies 17 pixels right and 2 pixels
        ' lower.
        If numOfHandCards > 4 Then                                      'x,y diff when dealing 5+ cards (7-stud)
            x = -26
            y = -47
        ElseIf numOfHandCards > 2 Then                                  'x,y diff when dealing 3 or 4 cards
            x = -3
            y = -47
        Else                                                            'x,y diff when dealing 2 cards ("the normal case")
            x = 13
            y = -47
        End If

        removeActionTextsForPlayersInHand()               'ActionText like Called should be removed now when the hand cards are dealt

        'Texas Holdem = 2 cards each
        'Omaha = 4 cards each
        'Omaha 8/b  = 4 cards each
        '7-Stud = 3 cards first round, 1 card each other round
        If gameType = gameTypes.SevenStud Then
            ' In stud the first call deals slots 0..2 and each later call deals one more slot.
            If cg.numHandCardsOut = 0 Then
                iNumOfHandCards = 3
            Else
                iNumOfHandCards = 1
            End If
        Else
            iNumOfHandCards = numOfHandCards
        End If

        For cardIdx = cg.numHandCardsOut To cg.numHandCardsOut + iNumOfHandCards - 1
            For pidx = 0 To 10                                              'deal a card to all players before the next one

                With cg.players(pidx)
                    If .isPlaying = True And .isStillPlaying = True Then
                        ' The card is drawn at the dealer as CARD_SMALL_BACK before its face is set.
                        handle = drawTable.drawCard(CARD_SMALL_BACK, DEALER_X, DEALER_Y)
                        .card_handles(cardIdx) = handle
                        drawTable.animateInit(50, 5)                                    'animate dealing: 50 Milliseconds, 5 pixels
                        drawTable.animateAddObject(handle, .smallCard_x + (cardIdx * SMALL_CARD_x_DIFF), .smallCard_y + (cardIdx * SMALL_CARD_Y_DIFF))
                        drawTable.animateNow()

                        ' Cards that are not turned stay where they landed next to smallCard_x/y.
                        ' In stud all cards are turned, and the down cards are masked below.
                        If pidx = heroIdx Or setup_showOppCards Or gameType = gameTypes.SevenStud Then
                            drawTable.freeze()

                            card = .cards(cardIdx)
                            ' CARD_BIG_BACK is passed for an unknown card value, and also for a hidden stud
                            ' card below.
                            If card < 0 Then card = CARD_BIG_BACK               'Handle unknown hand card
                            ' Stud slots 0, 1 and 6 are the down cards. An opponent's down cards
                            ' are shown as CARD_BIG_BACK unless showOppCards is on.
                            If gameType = gameTypes.SevenStud And (cardIdx < 2 Or cardIdx = 6) And pidx <> heroIdx And setup_showOppCards = False Then         'then set hidden card
                                card = CARD_BIG_BACK
                            End If
                            drawTable.cardImage(handle, card)

                            x_pos = .nameBox_x + x + (cardIdx * LARGE_CARD_X_DIFF)
                            y_pos = .nameBox_y + y + (cardIdx * LARGE_CARD_Y_DIFF)
                            drawTable.cardPos(handle, x_pos, y_pos)

                            drawTable.release()
                        End If
                        sound.dealingCard()
                    End If
                End With
            Next
        Next

        cg.numHandCardsOut = cg.numHandCardsOut + iNumOfHandCards
    End Sub

    'Same as above sub but each card is dealt to all players in parallell before the cards are turned
    Private Sub dealPlayerCardsParallel()

        ' Each card slot is animated to all players in one go. The cards are turned afterwards
        ' inside a single freeze, so they flip together.
        Dim cardIdx As Integer                  '0=first hand card, 1=second hand card, ...
        Dim pidx As Integer                     'player idx
        Dim x As Integer                        'x/y-pos diffs to get to next hand card
        Dim y As Integer
        Dim handle As Integer                   'handle in the drawing system
        Dim card As Integer
        Dim x_pos As Integer                    'position for cards
        Dim y_pos As Integer
        Dim heroIdx As Integer                  'Index for hero
        Dim iNumOfHandCards As Integer          'num of hand cards to be dealt, 3 when the first 7-card stud hand cards are dealt

        heroIdx = nameToIdx(heroName)


        If cg.numHandCardsOut >= numOfHandCards Then Exit Sub

        If numOfHandCards > 4 Then                                      'x,y diff when dealing 5+ cards (7-stud)
            x = -26
            y = -47
        ElseIf numOfHandCards > 2 Then                                  'x,y diff when dealing 3 or 4 cards
            x = -3
            y = -47
        Else                                                            'x,y diff when dealing 2 cards ("the normal case")
            x = 13
            y = -47
        End If

        removeActionTextsForPlayersInHand()               'ActionText like Called should be removed now when the hand cards are dealt

        'Texas Holdem = 2 cards each
        'Omaha = 4 cards each
        'Omaha 8/b  = 4 cards each
        '7-Stud = 3 cards first round, 1 card each other round
        If gameType = gameTypes.SevenStud Then
            If cg.numHandCardsOut = 0 Then
                iNumOfHandCards = 3
            Else
                iNumOfHandCards = 1
            End If
        Else
            iNumOfHandCards = numOfHandCards
        End If


        For cardIdx = cg.numHandCardsOut To cg.numHandCardsOut + iNumOfHandCards - 1

            drawTable.animateInit(50, 5)                                    'animate dealing: 50 Milliseconds, 5 pixels
            For pidx = 0 To 10
                With cg.players(pidx)
                    If .isPlaying = True And .isStillPlaying = True Then
                        handle = drawTable.drawCard(CARD_SMALL_BACK, DEALER_X, DEALER_Y)
                        .card_handles(cardIdx) = handle                     'Save the card handle in the players cards array
                        drawTable.animateAddObject(handle, .smallCard_x + (cardIdx * SMALL_CARD_x_DIFF), .smallCard_y + (cardIdx * SMALL_CARD_Y_DIFF))
                    End If
                End With
            Next
            sound.dealingCard()
            drawTable.animateNow()

            drawTable.freeze()
            For pidx = 0 To 10
                With cg.players(pidx)
                    If .isPlaying = True And .isStillPlaying = True Then

                        If pidx = heroIdx Or setup_showOppCards Or gameType = gameTypes.SevenStud Then

                            card = .cards(cardIdx)
                            If card < 0 Then card = CARD_BIG_BACK               'Handle unknown hand card
                            If gameType = gameTypes.SevenStud And (cardIdx < 2 Or cardIdx = 6) And pidx <> heroIdx And setup_showOppCards = False Then         'then set hidden card
                                card = CARD_BIG_BACK
                            End If
                            drawTable.cardImage(.card_handles(cardIdx), card)

                            x_pos = .nameBox_x + x + (cardIdx * LARGE_CARD_X_DIFF)
                            y_pos = .nameBox_y + y + (cardIdx * LARGE_CARD_Y_DIFF)
                            drawTable.cardPos(.card_handles(cardIdx), x_pos, y_pos)

                        End If
                    End If
                End With
            Next
            drawTable.release()


        Next

        cg.numHandCardsOut = cg.numHandCardsOut + iNumOfHandCards
    End Sub

    Private Sub dealCommonCard(ByVal card1 As Integer)
        dealOneCommonCard(card1)
    End Sub

    Private Sub dealCommonCard(ByVal card1 As Integer, ByVal card2 As Integer)
        dealOneCommonCard(card1)
        dealOneCommonCard(card2)
    End Sub

    Private Sub dealCommonCard(ByVal card1 As Integer, ByVal card2 As Integer, ByVal card3 As Integer)
        dealOneCommonCard(card1)
        dealOneCommonCard(card2)
        dealOneCommonCard(card3)
    End Sub


    ''' <summary>
    ''' Ignored once five common cards are out. A negative card is stored and drawn as CARD_MYSTERY.
    ''' </summary>
    Private Sub dealOneCommonCard(ByVal card As Integer)
        Dim handle As Integer

        If cg.numCommonCardsOut >= 5 Then Exit Sub

        If card < 0 Then card = CARD_MYSTERY  'unknown common card

        ' The first common card appears in its slot. Later cards start on the previous slot and
        ' slide one slot to the right.
        If cg.numCommonCardsOut > 0 Then
            handle = drawTable.drawCard(card, _
                                        tablepos_commoncards_x(cg.numCommonCardsOut - 1), _
                                        tablepos_commoncards_y(cg.numCommonCardsOut - 1))

            drawTable.animate(handle, _
                              tablepos_commoncards_x(cg.numCommonCardsOut), _
                              tablepos_commoncards_y(cg.numCommonCardsOut))
        Else
            'don't animate if it's the first card dealt
            handle = drawTable.drawCard(card, _
                                        tablepos_commoncards_x(cg.numCommonCardsOut), _
                                        tablepos_commoncards_y(cg.numCommonCardsOut))

        End If

        sound.dealingCard()

        ' The index is read before numCommonCardsOut is increased, so card n goes to slot n-1.
        cg.commonCards(cg.numCommonCardsOut) = card
        cg.commonCardsHandles(cg.numCommonCardsOut) = handle
        cg.numCommonCardsOut = cg.numCommonCardsOut + 1

    End Sub

    ' *************************************************************************************************
    '   Handle player actions
    ' *************************************************************************************************

    Public Sub playerMuck(ByVal name As String)
        ' The cards go back to the dealer, but isStillPlaying stays as it is, unlike playerFold.
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        drawTable.nameboxacting(pidx)                                        'show player-box as active
        drawTable.nameBoxSetAction(pidx, "Mucked")
        playerReturnCards(pidx)
        drawTable.nameboxingame(pidx)                                        'show player-box as "in hand"
    End Sub

    Public Sub playerFold(ByVal name As String)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub
        ' A fold clears the disconnected mark, so playerStacksToPot no longer treats the player as
        ' all in.
        cg.players(pidx).isDisconnected = False

        drawTable.nameboxacting(pidx)                                        'show player-box as active
        drawTable.nameBoxSetAction(pidx, "Folded")
        playerReturnCards(pidx)
        drawTable.nameboxOutOfGame(pidx)                                    'Fold: Name box should be gray
        cg.players(pidx).isStillPlaying = False

    End Sub

    'A player that is disconnected is treated as all in
    Public Sub playerDisconnectAllIn(ByVal name As String)

        ' A disconnected player who still has money is counted as all in by playerStacksToPot at
        ' the next bet collection. Nothing changes if the player is already all in.
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If cg.players(pidx).isAllIn Then Exit Sub

        cg.players(pidx).isDisconnected = True
        drawTable.nameBoxSetAction(pidx, "Disconnected")

    End Sub

    Public Sub playerLeft(ByVal name As String)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub
        drawTable.nameboxOutOfGame(pidx)
        ' Only the name box and isStillPlaying change; the player's cards and stack stay on the
        ' table.
        cg.players(pidx).isStillPlaying = False

    End Sub

    Public Sub playerRaise(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Raised")
        playerPutMoneyOnTable(pidx, money)

    End Sub

    Public Sub playerBet(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Bet")
        playerPutMoneyOnTable(pidx, money)

    End Sub

    'The ante is used for stud style games
    Public Sub playerAnte(ByVal ante As Long)
        ' Takes the ante from every position that has a name, whatever isPlaying says, and shows
        ' it as a stack. All stacks then slide to the centre and are added to the current pot. The
        ' money shown drops only after the animation.
        Dim pIdx As Integer

        drawTable.freeze()
        For pIdx = 0 To 10

            If cg.players(pIdx).name <> "" Then

                drawTable.nameBoxSetAction(pIdx, "Ante")
                cg.playerStacks(pIdx).amount = ante
                drawTable.nameBoxSetMoney(pIdx, moneyToString(cg.players(pIdx).money))
                updatePlayerStackOnScreen(pIdx)                                 'Draw players stack

            End If
        Next
        drawTable.release()

        sound.betSeveralChips()

        drawTable.animateInit(-1, -1)
        For pIdx = 0 To 10
            'animate only for player that are in the hand
            If cg.players(pIdx).name <> "" Then
                drawTable.animateAddObject(cg.playerStacks(pIdx).handle, ACTIVE_POT_X, ACTIVE_POT_Y)
            End If
        Next
        drawTable.animateNow()

        drawTable.freeze()
        For pIdx = 0 To 10

            If cg.players(pIdx).name <> "" Then

                cg.playerStacks(pIdx).amount = 0
                updatePlayerStackOnScreen(pIdx)                                 'Remove players stack

            End If
        Next

        For pIdx = 0 To 10

            If cg.players(pIdx).name <> "" Then

                cg.tablepots(cg.currentPotNumber).amount = cg.tablepots(cg.currentPotNumber).amount + ante
                cg.players(pIdx).money = cg.players(pIdx).money - ante
                If cg.players(pIdx).money < 0 Then cg.players(pIdx).money = 0
                drawTable.nameBoxSetMoney(pIdx, moneyToString(cg.players(pIdx).money))
            End If
        Next

        drawTable.release()
        updateTablePotOnScreen(cg.currentPotNumber)
    End Sub

    Public Sub playerBringIn(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Bring-In")
        playerPutMoneyOnTable(pidx, money)

    End Sub

    Public Sub playerComplete(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Completed")
        playerPutMoneyOnTable(pidx, money)

    End Sub


    ''' <summary>
    ''' Puts all the player's remaining money on the table. Ignored for disconnected players, who
    ''' are already counted as all in.
    ''' </summary>
    Public Sub playerAllIn(ByVal name As String)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub
        If cg.players(pidx).isDisconnected Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "All-in")
        playerPutMoneyOnTable(pidx, cg.players(pidx).money)

    End Sub

    ''' <summary>
    ''' Money -1 (the default) means the amount is unknown. The player then puts in the difference
    ''' to the largest stack in front of anyone: with a largest stack of 400 and an own stack of
    ''' 100, that is 300. Money 0 does nothing.
    ''' </summary>
    Public Sub playerCall(ByVal name As String, Optional ByVal money As Long = -1)
        Dim pidx As Integer         'player's index
        Dim stackIdx As Integer
        Dim maxBet As Long

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money = 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Called")

        If money > 0 Then
            'money amount is known, just add money amount to stack
            playerPutMoneyOnTable(pidx, money)
        Else
            'money amount isn't known, find highest bet on the table and put that money on the table
            maxBet = -1
            For stackIdx = 0 To 10                        'find max bet on the table
                If cg.playerStacks(stackIdx).amount > maxBet Then
                    maxBet = cg.playerStacks(stackIdx).amount
                End If
            Next
            If maxBet = -1 Then Exit Sub
            ' Nothing is added when the player's own stack already matches the largest one.
            If maxBet <= cg.playerStacks(pidx).amount Then Exit Sub
            playerPutMoneyOnTable(pidx, maxBet - cg.playerStacks(pidx).amount)

        End If
    End Sub

    Public Sub playerSmallBlind(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Small Blind")
        playerPutMoneyOnTable(pidx, money)
    End Sub

    Public Sub playerBigBlind(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameBoxSetAction(pidx, "Big Blind")
        playerPutMoneyOnTable(pidx, money)
    End Sub

    ''' <summary>
    ''' The posted money leaves the player's money in full. The big blind part stays in front of the
    ''' player as his bet, and only the rest goes straight into the current pot. Example: big blind
    ''' 200 and 300 posted give a 200 stack and 100 in the pot.
    ''' </summary>
    Public Sub playerBlindDead(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index
        Dim extraMoneyAfterBlind As Long
        Dim handle As Integer

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        drawTable.nameboxacting(pidx)
        drawTable.nameBoxSetAction(pidx, "Blind + Dead")
        ' The stack is set to the big blind, not added to.
        cg.playerStacks(pidx).amount = bigBlindAmount                           'the big blind stays in front of the player, the rest is dead money
        cg.players(pidx).money = cg.players(pidx).money - money
        If cg.players(pidx).money < 0 Then cg.players(pidx).money = 0
        drawTable.nameBoxSetMoney(pidx, moneyToString(cg.players(pidx).money))
        updatePlayerStackOnScreen(pidx)

        sound.betSeveralChips()
        ' An amount of 0 or less here means only the blind was posted, and nothing is sent to the
        ' pot.
        extraMoneyAfterBlind = money - bigBlindAmount
        If extraMoneyAfterBlind > 0 Then
            handle = drawTable.drawStack(cg.playerStacks(pidx).x, _
                                         cg.playerStacks(pidx).y, _
                                         extraMoneyAfterBlind, _
                                         currencyUnit, _
                                         False, 0, -1)

            drawTable.animateInit(-1, -1)
            drawTable.animateAddObject(handle, ACTIVE_POT_X, ACTIVE_POT_Y)
            drawTable.animateNow()
            modGeneral.waitTime(waitTimeAfterPlayerActions)
            drawTable.freeze()
            drawTable.deleteStack(handle)
            cg.tablepots(cg.currentPotNumber).amount = cg.tablepots(cg.currentPotNumber).amount + extraMoneyAfterBlind 'the dead money goes to the current pot
            updateTablePotOnScreen(cg.currentPotNumber)
            drawTable.release()
        End If

        drawTable.nameboxingame(pidx)

    End Sub

    ''' <summary>
    ''' Takes the money back from the player's stack (never below 0) and returns it to his money.
    ''' </summary>
    Public Sub uncalledBetsReturned(ByVal name As String, ByVal money As Long)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub

        cg.playerStacks(pidx).amount = cg.playerStacks(pidx).amount - money
        If cg.playerStacks(pidx).amount < 0 Then cg.playerStacks(pidx).amount = 0
        updatePlayerStackOnScreen(pidx)

        cg.players(pidx).money = cg.players(pidx).money + money
        drawTable.nameBoxSetAction(pidx, "") ' no longer all-in
        drawTable.nameBoxSetMoney(pidx, moneyToString(cg.players(pidx).money))

    End Sub

    ''' <summary>
    ''' potnumber is the pot the win is taken from, 0 for the main pot. The first win of a hand
    ''' moves the last bets into the pots and fixes which pot is current; later wins only move
    ''' chips.
    ''' </summary>
    Public Sub playerWin(ByVal name As String, ByVal money As Long, ByVal potnumber As Integer)
        Dim pidx As Integer 'player index
        Dim handle As Integer
        Dim potIdx As Integer
        Dim px As Integer
        Dim py As Integer
        Dim tmp_moneyFromMainPot As Long            'Handle special case when different players should win main pot and side pot

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If money <= 0 Then Exit Sub
        If potnumber < 0 Then Exit Sub

        If cg.someoneHasWon = False Then
            playerStacksToPot()
            cg.someoneHasWon = True

            'If the current pot is empty then the previous pot is the current one
            If cg.currentPotNumber > 0 And cg.tablepots(cg.currentPotNumber).amount = 0 Then cg.currentPotNumber = cg.currentPotNumber - 1

            ' highestPotNumberWonFrom comes from newGame. When it is above the current pot number,
            ' all pots are gathered into pot 0 and the flag makes every later win of this hand
            ' come from pot 0.
            If highestPotNumberWonFrom > cg.currentPotNumber Then
                'A side pot has been won by another player than the main pot winner.
                'All pots are then moved together into the main pot before the wins are animated
                flag_chipsToMainPotBeforeWins = True

                drawTable.animateInit(-1, -1)
                ' The current pot is already drawn at the centre, so only the lower pots are
                ' animated towards it.
                For potIdx = 0 To cg.currentPotNumber - 1                                'Move the lower pots to the active pot
                    If cg.tablepots(potIdx).amount Then
                        drawTable.animateAddObject(cg.tablepots(potIdx).handle, ACTIVE_POT_X, ACTIVE_POT_Y)
                    End If
                Next
                drawTable.animateNow()

                tmp_moneyFromMainPot = 0
                drawTable.freeze()
                For potIdx = 0 To UBound(cg.tablepots)                                    'Remove all pots and put their money in the main pot
                    If cg.tablepots(potIdx).amount Then
                        tmp_moneyFromMainPot = tmp_moneyFromMainPot + cg.tablepots(potIdx).amount
                        cg.tablepots(potIdx).amount = 0
                        updateTablePotOnScreen(potIdx)
                    End If
                Next
                ' After the merge all the money is in pot 0, so pot 0 becomes the current pot and
                ' is drawn at the centre.
                cg.currentPotNumber = 0
                If tmp_moneyFromMainPot > 0 Then
                    cg.tablepots(0).amount = tmp_moneyFromMainPot
                    updateTablePotOnScreen(0)
                End If

                drawTable.release()

            End If
        End If

        'Special case: all money has been moved to the main pot
        If flag_chipsToMainPotBeforeWins Then
            ' After the merge only pot 0 holds money, so the win is taken from it whatever pot
            ' number the caller gave.
            potnumber = 0
        End If

        drawTable.nameboxWin(pidx)
        ' wonMoney adds up all wins of this hand, so a player who wins the main pot and a side pot
        ' shows one total.
        cg.players(pidx).wonMoney = cg.players(pidx).wonMoney + money
        drawTable.nameBoxSetAction(pidx, "Wins " & moneyToString(cg.players(pidx).wonMoney))

        cg.tablepots(potnumber).amount = cg.tablepots(potnumber).amount - money
        ' A win larger than the pot empties it without going below 0.
        If cg.tablepots(potnumber).amount < 0 Then cg.tablepots(potnumber).amount = 0
        updateTablePotOnScreen(potnumber)

        'If the pot that the win is taken from is the active pot then animate from the centre pot
        If isStackCurrentStack(potnumber) Then
            px = ACTIVE_POT_X
            py = ACTIVE_POT_Y
        Else                                                                'animate from the position of the pot
            px = cg.tablepots(potnumber).x
            py = cg.tablepots(potnumber).y
        End If
        handle = drawTable.drawStack(px, py, money, currencyUnit, False, cg.playerStacks(pidx).alignment, -1)
        drawTable.animate(handle, cg.playerStacks(pidx).x, cg.playerStacks(pidx).y)

        drawTable.freeze()
        'Delete win stacks after moved to player stacks
        drawTable.deleteStack(handle)
        cg.playerStacks(pidx).amount = cg.playerStacks(pidx).amount + money
        updatePlayerStackOnScreen(pidx)
        drawTable.release()

        ' The player's money grows only after the chips have reached his stack.
        cg.players(pidx).money = cg.players(pidx).money + money
        modGeneral.waitTime(500)
    End Sub


    Public Sub playerShows(ByVal name As String)
        playerShows(name, -1, -1, -1, -1)
    End Sub

    Public Sub playerShows(ByVal name As String, ByVal card1 As Integer)
        playerShows(name, card1, -1, -1, -1)
    End Sub

    Public Sub playerShows(ByVal name As String, ByVal card1 As Integer, ByVal card2 As Integer)
        playerShows(name, card1, card2, -1, -1)
    End Sub

    Public Sub playerShows(ByVal name As String, ByVal card1 As Integer, ByVal card2 As Integer, ByVal card3 As Integer)
        playerShows(name, card1, card2, card3, -1)
    End Sub

    ''' <summary>
    ''' Only the first four cards can be set here, and values outside 0..51 keep what is stored.
    ''' Every known card up to numOfHandCards is then turned face up next to the name box, using the
    ''' same layout as dealing.
    ''' </summary>
    Public Sub playerShows(ByVal name As String, ByVal card1 As Integer, ByVal card2 As Integer, ByVal card3 As Integer, ByVal card4 As Integer)
        Dim pidx As Integer                         'player index

        Dim cardIdx As Integer                  '0=first hand card, 1=second hand card, ...
        Dim x As Integer                        'x/y-pos diffs to get to next hand card
        Dim y As Integer
        Dim x_pos As Integer                    'position for cards
        Dim y_pos As Integer

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub

        If card1 >= 0 And card1 < 52 Then cg.players(pidx).cards(0) = card1
        If card2 >= 0 And card2 < 52 Then cg.players(pidx).cards(1) = card2
        If card3 >= 0 And card3 < 52 Then cg.players(pidx).cards(2) = card3
        If card4 >= 0 And card4 < 52 Then cg.players(pidx).cards(3) = card4

        'Show the cards
        If numOfHandCards > 4 Then                                      'x,y diff when 5+ cards (7-stud)
            x = -26
            y = -47
        ElseIf numOfHandCards > 2 Then                                  'x,y diff when 3 or 4 cards
            x = -3
            y = -47
        Else                                                            'x,y diff when 2 cards ("the normal case")
            x = 13
            y = -47
        End If

        drawTable.freeze()
        For cardIdx = 0 To numOfHandCards - 1
            If cg.players(pidx).cards(cardIdx) >= 0 Then
                ' Uses the handles from dealing, so the cards are turned in place, not drawn
                ' again.
                drawTable.cardImage(cg.players(pidx).card_handles(cardIdx), cg.players(pidx).cards(cardIdx))

                x_pos = cg.players(pidx).nameBox_x + x + (cardIdx * LARGE_CARD_X_DIFF)
                y_pos = cg.players(pidx).nameBox_y + y + (cardIdx * LARGE_CARD_Y_DIFF)
                drawTable.cardPos(cg.players(pidx).card_handles(cardIdx), x_pos, y_pos)
            End If
        Next
        drawTable.release()

    End Sub


    Public Sub playerCheck(ByVal name As String)
        Dim pidx As Integer 'player index

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub


        drawTable.nameboxacting(pidx)                                        'show player-box as active
        drawTable.nameBoxSetAction(pidx, "Checked")
        ' The check text stays visible for the wait time before the box goes back to in-hand.
        modGeneral.waitTime(waitTimeAfterPlayerActions)
        sound.check()
        drawTable.nameboxingame(pidx)                                        'show player-box as "in hand"

    End Sub


    ' *************************************************************************************************
    '   Analyse cards
    ' *************************************************************************************************
    Public Sub markWinningCards(ByVal name As String)
        Dim pidx As Integer

        pidx = nameToIdx(name)
        If pidx < 0 Then Exit Sub
        markWinningCards(pidx)
    End Sub

    ''' <summary>
    ''' Hold'em only. Needs both hole cards known and still drawn, plus five valid common cards. The
    ''' cards that evaluateHands marks as part of the best five are raised.
    ''' </summary>
    Private Sub markWinningCards(ByVal pidx As Integer)
        Dim i As Integer
        Dim txt As String
        Dim commonCard1Used As Boolean              'true if the card is part of the best hand
        Dim commonCard2Used As Boolean
        Dim commonCard3Used As Boolean
        Dim commonCard4Used As Boolean
        Dim commonCard5Used As Boolean
        Dim holeCard1Used As Boolean
        Dim holeCard2Used As Boolean


        'Only valid cards can be evaluated
        '       Common cards: index 0-4, legal value range: 0-51
        '       Hole cards: index 0-1, legal value range: 0-51


        txt = ""
        'Check that both hole cards are dealt to the player
        If cg.players(pidx).cards(0) < 0 Then Exit Sub
        If cg.players(pidx).cards(1) < 0 Then Exit Sub
        If cg.players(pidx).card_handles(0) < 0 Then Exit Sub
        If cg.players(pidx).card_handles(1) < 0 Then Exit Sub
        If cg.numCommonCardsOut < 5 Then Exit Sub

        'Texas holdem only: raise the cards that make the best hand
        If gameType = gameTypes.TexasHoldem Then
            If cg.numCommonCardsOut < 5 Then Exit Sub
            For i = 0 To 4
                If cg.commonCards(i) < 0 Or cg.commonCards(i) > 51 Then Exit Sub
            Next

            evaluateHands.bestOutOfSeven(cg.commonCards(0), cg.commonCards(1), cg.commonCards(2), cg.commonCards(3), cg.commonCards(4), _
                                            cg.players(pidx).cards(0), cg.players(pidx).cards(1), _
                                            commonCard1Used, commonCard2Used, commonCard3Used, _
                                            commonCard4Used, commonCard5Used, _
                                            holeCard1Used, holeCard2Used)

            drawTable.freeze()
            If commonCard1Used Then drawTable.cardRaise(cg.commonCardsHandles(0), 7, cg.commonCards(0))
            If commonCard2Used Then drawTable.cardRaise(cg.commonCardsHandles(1), 7, cg.commonCards(1))
            If commonCard3Used Then drawTable.cardRaise(cg.commonCardsHandles(2), 7, cg.commonCards(2))
            If commonCard4Used Then drawTable.cardRaise(cg.commonCardsHandles(3), 7, cg.commonCards(3))
            If commonCard5Used Then drawTable.cardRaise(cg.commonCardsHandles(4), 7, cg.commonCards(4))
            If holeCard1Used Then drawTable.cardRaise(cg.players(pidx).card_handles(0), 7, cg.players(pidx).cards(0))
            If holeCard2Used Then drawTable.cardRaise(cg.players(pidx).card_handles(1), 7, cg.players(pidx).cards(1))
            drawTable.release()
        End If
    End Sub


    ' *************************************************************************************************
    '   Handle general stack and table status information
    ' *************************************************************************************************


    Private Sub playerPutMoneyOnTable(ByVal pIdx As Integer, ByVal money As Long)
        ' The stack gets the whole amount even when that is more than the player's money; only the
        ' money shown is kept at 0 or above. The name box shows the player as acting during the
        ' wait and as in-hand afterwards.
        If money <= 0 Then Exit Sub
        drawTable.nameboxacting(pIdx)                                       ' show player-box as active
        cg.playerStacks(pIdx).amount = cg.playerStacks(pIdx).amount + money
        cg.players(pIdx).money = cg.players(pIdx).money - money
        If cg.players(pIdx).money < 0 Then cg.players(pIdx).money = 0
        drawTable.nameBoxSetMoney(pIdx, moneyToString(cg.players(pIdx).money))

        updatePlayerStackOnScreen(pIdx)
        sound.betSeveralChips()
        modGeneral.waitTime(waitTimeAfterPlayerActions)

        drawTable.nameboxingame(pIdx)                                       ' show player-box as "in hand"
    End Sub

    ''' <summary>
    ''' Turns a player's hand cards face down, piles them on the first card, slides the pile to the
    ''' dealer and deletes it, then marks every slot -1. Does nothing if slot 0 has no drawing, so a
    ''' second call has no effect.
    ''' </summary>
    Private Sub playerReturnCards(ByVal pIdx As Integer)
        Dim cardIdx As Integer
        Dim p As Point
        Dim playerCardPos_x As Integer
        Dim playerCardPos_y As Integer

        With cg

            If .players(pIdx).card_handles(0) < 0 Then Exit Sub

            p = drawTable.objectPos(.players(pIdx).card_handles(0))
            drawTable.freeze()
            For cardIdx = 0 To numOfHandCards - 1
                If .players(pIdx).card_handles(cardIdx) >= 0 Then

                    'turn the card and put it on top of the first card
                    drawTable.cardImage(.players(pIdx).card_handles(cardIdx), CARD_SMALL_BACK)
                    playerCardPos_x = p.X + (cardIdx * SMALL_CARD_x_DIFF)
                    playerCardPos_y = p.Y + (cardIdx * SMALL_CARD_Y_DIFF)
                    drawTable.cardPos(.players(pIdx).card_handles(cardIdx), playerCardPos_x, playerCardPos_y)

                End If
            Next
            drawTable.release()

            ' The other cards are linked to the first so the pile moves as one.
            drawTable.animateInit(-1, -1)
            drawTable.animateAddObject(cg.players(pIdx).card_handles(0), DEALER_X, DEALER_Y)
            For cardIdx = 1 To numOfHandCards - 1
                If .players(pIdx).card_handles(cardIdx) >= 0 Then
                    drawTable.animateAddLinkedObject(.players(pIdx).card_handles(cardIdx))
                End If
            Next
            drawTable.animateNow()
            drawTable.freeze()
            For cardIdx = 0 To numOfHandCards - 1
                drawTable.deleteCard(.players(pIdx).card_handles(cardIdx))
                .players(pIdx).card_handles(cardIdx) = -1
                .players(pIdx).cards(cardIdx) = (-1)
            Next
            drawTable.release()

        End With

    End Sub

    ''' <summary>
    ''' Formats cents with the currency unit and drops .00: 1234 gives "$12.34", 1200 gives "$12"
    ''' and 5 gives "$0.05".
    ''' </summary>
    Private Function moneyToString(ByVal money As Long) As String
        Dim mstr As String
        Dim remainder As String

        mstr = currencyUnit & Trim(Str(CInt(money \ 100)))
        ' "00" is put in front so a one-digit remainder keeps its leading zero.
        remainder = Strings.Right("00" & Trim(Str(money - (CInt(money \ 100) * 100))), 2)
        If remainder <> "00" Then
            mstr = mstr & "." & remainder
        End If

        moneyToString = mstr
    End Function

    ' *************************************************************************************************
    '   Private functions to handle general stack and table status information
    ' *************************************************************************************************

    'convert seat to index in the players array
    Private Function seatToIdx(ByVal seat As Integer) As Integer

        ' Seat numbers run 1..tableSize, and each table size uses a fixed set of the 11 positions.
        ' With 10 seats, seats 1-5 map to 0-4 and seats 6-10 to 6-10, leaving position 5 empty.
        ' With 8 seats, 1-4 map to 1-4 and 5-8 to 6-9. With 6 seats the even positions 0..10 are
        ' used, with 5 seats the odd positions 1..9, and with 2 seats positions 3 and 7.
        If tableSize = 10 Then
            If seat <= 5 Then
                Return seat - 1
            Else
                Return seat
            End If

        ElseIf tableSize = 8 Then
            If seat = 1 Then
                Return 1
            ElseIf seat = 2 Then
                Return 2
            ElseIf seat = 3 Then
                Return 3
            ElseIf seat = 4 Then
                Return 4
            ElseIf seat = 5 Then
                Return 6
            ElseIf seat = 6 Then
                Return 7
            ElseIf seat = 7 Then
                Return 8
            Else
                Return 9
            End If

        ElseIf tableSize = 6 Then

            If seat = 1 Then
                Return 0
            ElseIf seat = 2 Then
                Return 2
            ElseIf seat = 3 Then
                Return 4
            ElseIf seat = 4 Then
                Return 6
            ElseIf seat = 5 Then
                Return 8
            Else
                Return 10
            End If

        ElseIf tableSize = 5 Then
            If seat = 1 Then
                Return 1
            ElseIf seat = 2 Then
                Return 3
            ElseIf seat = 3 Then
                Return 5
            ElseIf seat = 4 Then
                Return 7
            Else
                Return 9
            End If

        ElseIf tableSize = 2 Then
            If seat = 1 Then
                Return 3
            Else
                Return 7
            End If

        End If
    End Function

    ''' <summary>
    ''' An exact match wins over a case-insensitive one, and with duplicate names the lowest
    ''' position is returned. An empty name gives -1, so empty seats are never matched.
    ''' </summary>
    Private Function nameToIdx(ByVal name As String) As Integer
        Dim pIdx As Integer

        If name = "" Then
            Return -1
        End If

        For pIdx = 0 To 10
            If cg.players(pIdx).name = name Then
                Return pIdx
            End If
        Next

        'If the exact name wasn't found then search again ignoring case
        For pIdx = 0 To 10
            If LCase(cg.players(pIdx).name) = LCase(name) Then
                Return pIdx
            End If
        Next

        Return -1                                                   'return -1 if name not on the table
    End Function

    'The stacks are moved to the pot only if at least two players in the hand still have money left
    Private Sub playersStacksToPot_unlessAllInScenario()
        ' Counts players still in the hand with money left. With fewer than two, the bets stay in
        ' front of the players, so all-in stacks remain visible while the rest of the board is
        ' dealt.
        Dim playerNo As Integer
        Dim pidx As Integer

        playerNo = 0
        For pidx = 0 To 10
            If cg.players(pidx).isPlaying = True And cg.players(pidx).isStillPlaying = True And cg.players(pidx).money > 0 Then               'money>0 - not all in
                playerNo = playerNo + 1
            End If
        Next

        If playerNo > 1 Then
            playerStacksToPot()
        End If
    End Sub

    ''' <summary>
    ''' Moves every bet stack in front of the players into the pots and splits it into side pots by
    ''' all-in level. Each player who went all in this round (money 0 or disconnected) opens a
    ''' level, and each level takes up to its amount from every stack. Example: stacks A 100 (all
    ''' in), B 300 (all in) and C 500. The current pot gets 100+100+100 = 300, the next pot gets
    ''' 200+200 = 400, and C's last 200 goes to the pot after that.
    ''' </summary>
    Private Sub playerStacksToPot()
        Dim moneySummary As Integer     'in cents
        Dim addIdx As Integer
        Dim allInIdx As Integer
        Dim levelAmount As Long
        Dim addPlayerIdx As Integer
        Dim pIdx As Integer             'player idx
        Dim playerDrawn As Boolean
        Dim allInSeat() As Integer      'seat of player that are all In
        Dim allInMoney() As Long        'All in money to be sorted

        playerDrawn = False

        ReDim allInSeat(12)
        ReDim allInMoney(12)


        ' ***************************************************************************************************
        '  Animate the players stacks to the centre pot
        ' ***************************************************************************************************
        'If players has bet money this round then those stacks should be animated
        'but if there haven't been any bets this round then we should not do anything...and exit the function

        drawTable.animateInit(-1, -1)
        For pIdx = 0 To 10
            If cg.playerStacks(pIdx).amount > 0 Then
                drawTable.animateAddObject(cg.playerStacks(pIdx).handle, ACTIVE_POT_X, ACTIVE_POT_Y)       'animate stack to center pot whether it belongs to the main pot or a side pot
                playerDrawn = True
            End If
        Next
        ' With no bet in front of any player, nothing is animated or moved and the all-in check
        ' below is skipped too. So isAllIn is only set in a round that has bets.
        If playerDrawn = False Then Exit Sub

        drawTable.animateNow()


        ' ***************************************************************************************************
        '  Identify if there is any all in situation and sort all-in amounts in ascending order
        ' ***************************************************************************************************
        ' Loop all players to find players that are all in and not yet in the all in list
        addIdx = -1
        For pIdx = 0 To 10
            ' isAllIn is set once and never cleared here, so a player opens a side pot level only
            ' in the round he went all in.
            If cg.players(pIdx).isPlaying = False Or cg.players(pIdx).isAllIn Then
                'not in the hand or already in the all in list
            ElseIf cg.players(pIdx).isDisconnected = True Or cg.players(pIdx).money = 0 Then
                addIdx = addIdx + 1
                allInSeat(addIdx) = pIdx
                allInMoney(addIdx) = cg.playerStacks(pIdx).amount
                cg.players(pIdx).isAllIn = True

            End If
        Next

        '   Sort allInMoney
        If addIdx <> -1 Then                                    'Sort allInMoney in ascending order (low->high)
            ' The bubble sort swaps allInSeat together with allInMoney, so each level still knows
            ' which player's position to use for a parked pot.
            If addIdx > 0 Then                                  ' Sort if more than one element
                Do
                    playerDrawn = False                         'playerDrawn is reused as "swapped" flag
                    For pIdx = 0 To addIdx - 1
                        If allInMoney(pIdx) > allInMoney(pIdx + 1) Then
                            'swap values
                            levelAmount = allInMoney(pIdx)
                            allInMoney(pIdx) = allInMoney(pIdx + 1)
                            allInMoney(pIdx + 1) = levelAmount
                            addPlayerIdx = allInSeat(pIdx)
                            allInSeat(pIdx) = allInSeat(pIdx + 1)
                            allInSeat(pIdx + 1) = addPlayerIdx

                            playerDrawn = True
                        End If
                    Next
                Loop While playerDrawn
            End If
        End If

        ' ***************************************************************************************************
        '  For each all in amount, distribute the players money to the main pot and side pots
        ' ***************************************************************************************************

        If addIdx <> -1 Then

            For allInIdx = 0 To addIdx

                'equal all in amounts share the same pot
                If allInIdx = 0 OrElse allInMoney(allInIdx) <> allInMoney(allInIdx - 1) Then

                    moneySummary = 0
                    ' The level height is the difference to the previous all-in amount, since the
                    ' earlier levels have already been taken off every stack. With all-ins of 100
                    ' and 300, the second level takes 200 from each stack.
                    levelAmount = allInMoney(allInIdx)
                    If allInIdx > 0 Then
                        levelAmount = levelAmount - allInMoney(allInIdx - 1)
                    End If

                    For pIdx = 0 To 10
                        If cg.playerStacks(pIdx).amount > 0 Then                                 'place money in pot if any
                            If cg.playerStacks(pIdx).amount > levelAmount Then                  'only the all in part goes to this pot
                                moneySummary = moneySummary + levelAmount
                                cg.playerStacks(pIdx).amount = cg.playerStacks(pIdx).amount - levelAmount
                            Else                                                                'the whole stack goes to this pot
                                moneySummary = moneySummary + cg.playerStacks(pIdx).amount
                                cg.playerStacks(pIdx).amount = 0
                            End If
                        End If
                    Next

                    'place the accumulated amount in the current pot
                    cg.tablepots(cg.currentPotNumber).amount = cg.tablepots(cg.currentPotNumber).amount + moneySummary

                    If cg.currentPotNumber = 0 Then
                        cg.tablepots(cg.currentPotNumber).x = MAIN_POT_X
                        cg.tablepots(cg.currentPotNumber).y = MAIN_POT_Y
                    ElseIf cg.currentPotNumber = 1 Then
                        cg.tablepots(cg.currentPotNumber).x = SIDEPOT1_X
                        cg.tablepots(cg.currentPotNumber).y = SIDEPOT1_Y
                    Else
                        ' Pots from the third on have no fixed place and are parked at the stack
                        ' position of the all-in player who closed them.
                        cg.tablepots(cg.currentPotNumber).x = cg.playerStacks(allInSeat(allInIdx)).x                'further pots are placed at the all in player
                        cg.tablepots(cg.currentPotNumber).y = cg.playerStacks(allInSeat(allInIdx)).y
                    End If
                    ' After each level the next pot becomes current, so the remaining money below
                    ' lands in a new pot. That pot stays empty when nobody has money left over.
                    cg.currentPotNumber = (cg.currentPotNumber + 1)
                End If
            Next
        End If

        'Place the remaining money in the current pot
        moneySummary = 0
        For pIdx = 0 To 10

            If cg.playerStacks(pIdx).amount > 0 Then
                moneySummary = moneySummary + cg.playerStacks(pIdx).amount
                cg.playerStacks(pIdx).amount = 0
            End If
        Next
        ' Without any all-in this is the only step, and all bets go to the current pot.
        cg.tablepots(cg.currentPotNumber).amount = cg.tablepots(cg.currentPotNumber).amount + moneySummary

        drawTable.freeze()
        For pIdx = 0 To 10
            updatePlayerStackOnScreen(pIdx)
        Next

        For pIdx = 0 To cg.currentPotNumber
            updateTablePotOnScreen(pIdx)
        Next

        drawTable.release()

    End Sub

    'updatePlayerStackOnScreen, Updates amount and ALWAYS does one redraw to update the screen
    Private Sub updatePlayerStackOnScreen(ByVal stacknr As Integer)
        ' Any old drawing is deleted first, and a new one is drawn only for an amount above 0; a
        ' negative amount is stored as 0. The freeze and release around both steps make it one
        ' redraw.
        With cg
            drawTable.freeze()
            If .playerStacks(stacknr).handle >= 0 Then
                drawTable.deleteStack(.playerStacks(stacknr).handle)
                .playerStacks(stacknr).handle = -1
            End If
            If .playerStacks(stacknr).amount <= 0 Then
                .playerStacks(stacknr).amount = 0
            Else
                .playerStacks(stacknr).handle = drawTable.drawStack(.playerStacks(stacknr).x, _
                                                                     .playerStacks(stacknr).y, _
                                                                     .playerStacks(stacknr).amount, _
                                                                     currencyUnit, False, _
                                                                     .playerStacks(stacknr).alignment, -1)
            End If
            drawTable.release()
        End With
    End Sub

    ''' <summary>
    ''' Works like updatePlayerStackOnScreen for pots. The pot counted as current is drawn at the
    ''' centre with active set; the others are drawn at their saved x/y.
    ''' </summary>
    Private Sub updateTablePotOnScreen(ByVal stacknr As Integer)
        Dim px As Integer
        Dim py As Integer
        Dim active As Boolean

        With cg

            'The current pot is drawn at the centre position
            If isStackCurrentStack(stacknr) Then
                px = ACTIVE_POT_X
                py = ACTIVE_POT_Y
                active = True
            Else
                px = cg.tablepots(stacknr).x
                py = cg.tablepots(stacknr).y
                active = False
            End If

            drawTable.freeze()
            If .tablepots(stacknr).handle >= 0 Then
                drawTable.deleteStack(.tablepots(stacknr).handle)
                .tablepots(stacknr).handle = -1
            End If
            If .tablepots(stacknr).amount <= 0 Then
                .tablepots(stacknr).amount = 0
            Else
                .tablepots(stacknr).handle = drawTable.drawStack(px, _
                                                                 py, _
                                                                 .tablepots(stacknr).amount, _
                                                                 currencyUnit, active, 0, stacknr)
            End If
            drawTable.release()
        End With

    End Sub

    ''' <summary>
    ''' A current pot that is still empty (just opened by an all-in level) is not drawn at the
    ''' centre; the pot before it is. Once someone has won, the number is taken as it is, because
    ''' playerWin has already stepped back past an empty pot.
    ''' </summary>
    Private Function isStackCurrentStack(ByVal potNumber As Integer) As Boolean
        Dim currStack As Integer

        currStack = cg.currentPotNumber
        If currStack > 0 And cg.tablepots(currStack).amount = 0 And cg.someoneHasWon = False Then
            currStack = currStack - 1   'the current pot is still empty, use the previous one
        End If

        Return potNumber = currStack
    End Function

    ' *************************************************************************************************
    '   Handle graphical player name, button, small cards positions
    ' *************************************************************************************************

    Private Sub makeNameBox(ByVal pIdx As Integer, _
                            ByVal name As String, _
                            ByVal money As Long, _
                            ByVal active As Boolean)

        drawTable.drawNameBox(pIdx, _
                              name, _
                              moneyToString(money), _
                              cg.players(pIdx).nameBox_x, _
                              cg.players(pIdx).nameBox_y)

        'If the player is not playing then mark the namebox as "Sitting Out"
        If active = False Then
            drawTable.nameboxOutOfGame(pIdx)
            drawTable.nameBoxSetAction(pIdx, "Sitting Out")
        Else
            drawTable.nameboxingame(pIdx)                                        'namebox as "in hand"
        End If

        If name = heroName Then
            drawTable.nameBoxIsHero(pIdx)
        Else
            drawTable.nameBoxIsNotHero(pIdx)
        End If
    End Sub

    Private Sub removeActionTextsForPlayersInHand()
        Dim pIdx As Integer
        For pIdx = 0 To 10
            If cg.players(pIdx).isPlaying = True Then
                If cg.players(pIdx).isAllIn = False And cg.players(pIdx).isDisconnected = False Then               'avoid overriding the all in text
                    drawTable.nameBoxSetAction(pIdx, "")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Seats below 1 are ignored, and seats above tableSize use the last seat. The seat is rotated
    ''' by seatOffset as in setPlayer.
    ''' </summary>
    Public Sub setButton(ByVal seat As Integer)
        Dim pidx As Integer

        If seat < 1 Then Exit Sub
        If seat > tableSize Then seat = tableSize
        seat = addSeatOffset(seat)
        pidx = seatToIdx(seat)
        drawTable.setButton(cg.players(pidx).button_x, cg.players(pidx).button_y)
    End Sub

    ' *************************************************************************************************
    '   Debug
    ' *************************************************************************************************

    Public Sub debugDrawAll()
        Dim idx As Integer

        'Draw player names, hand cards, stacks and pots
        newGame("1234567", "Sunny Beach", 2, "NL", 100, 200, "13 thn December 2007", 10, "Hero", "$", 0, 0, 0, 100, 0)
        For idx = 1 To 10               '1-10, remember index is 0-10 but player number is 1-10
            setPlayer(idx, "Name" & idx, 1234567, True, 11 + idx, 12 + idx, 13 + idx, 14 + idx)
        Next

        'Draw hand cards
        dealPlayerCardsSerial()

        'Draw stacks
        For idx = 0 To 10
            cg.playerStacks(idx).amount = 2234500 + idx
            ' Position 5 is skipped because a 10-seat table never maps a seat to it.
            If idx <> 5 Then
                updatePlayerStackOnScreen(idx)
            End If
        Next
        cg.currentPotNumber = 2

        cg.tablepots(0).x = MAIN_POT_X : cg.tablepots(0).y = MAIN_POT_Y
        cg.tablepots(1).x = SIDEPOT1_X : cg.tablepots(1).y = SIDEPOT1_Y
        For idx = 0 To 2
            cg.tablepots(idx).amount = 4567600 + idx
        Next
        For idx = 0 To 2
            updateTablePotOnScreen(idx)
        Next

        'draw all five common cards
        For idx = 0 To 4
            drawTable.drawCard(14, tablepos_commoncards_x(idx), tablepos_commoncards_y(idx))
        Next

        'display buttons
        For idx = 0 To 10
            If idx <> 5 Then
                drawTable.debugDrawButton(cg.players(idx).button_x, cg.players(idx).button_y)
            End If
        Next

    End Sub

    Public Sub debugDrawAll_5table()

    End Sub


    ' *************************************************************************************************
    '   Drag and drop of files on the table
    ' *************************************************************************************************

    Private Sub picTable_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picTable.DragEnter
        ' Only file drops are accepted; any other data gets no drop effect.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    Private Sub picTable_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picTable.DragDrop
        Dim file() As String

        ' Only the first dropped file is raised; the others are ignored.
        file = CType(e.Data.GetData(DataFormats.FileDrop), String())            'just take the first file
        If file.Length < 1 Then
            Exit Sub
        End If
        RaiseEvent fileDropped(file(0))
    End Sub


    ' *************************************************************************************************
    '   Handle screen undo functions
    ' *************************************************************************************************

    ' Clears saved screens and the undo stack in one go
    Private Sub clearSavedScreens()

        ' Both are cleared together, because an undo entry refers to a screen saved in drawTable
        ' through its savedScreen handle.
        undoList.Clear()
        drawTable.clearSavedScreens()

    End Sub

    'Saves the current screen on the undo stack
    Public Function saveScreen() As Integer

        ' Copies every field one by one. Assigning a playerData would share its cards and
        ' card_handles arrays, so later changes to cg would alter the snapshot. Returns the new
        ' count, which is the number gotoSavedScreen takes for this snapshot.
        Dim cgNew As New clsChangingData                                    'New data is gathered in this variable
        Dim current As clsChangingData = cg                                 'the data that should be saved
        Dim iIdx As Integer
        Dim playerIdx As Integer

        For playerIdx = 0 To UBound(cg.players)
            cgNew.players(playerIdx).isPlaying = current.players(playerIdx).isPlaying
            cgNew.players(playerIdx).isStillPlaying = current.players(playerIdx).isStillPlaying
            cgNew.players(playerIdx).name = current.players(playerIdx).name
            cgNew.players(playerIdx).money = current.players(playerIdx).money
            cgNew.players(playerIdx).isAllIn = current.players(playerIdx).isAllIn
            cgNew.players(playerIdx).wonMoney = current.players(playerIdx).wonMoney
            cgNew.players(playerIdx).isDisconnected = current.players(playerIdx).isDisconnected
            cgNew.players(playerIdx).nameBox_x = current.players(playerIdx).nameBox_x
            cgNew.players(playerIdx).nameBox_y = current.players(playerIdx).nameBox_y
            cgNew.players(playerIdx).button_x = current.players(playerIdx).button_x
            cgNew.players(playerIdx).button_y = current.players(playerIdx).button_y
            cgNew.players(playerIdx).smallCard_x = current.players(playerIdx).smallCard_x
            cgNew.players(playerIdx).smallCard_y = current.players(playerIdx).smallCard_y
            For iIdx = 0 To UBound(current.players(playerIdx).cards)
                cgNew.players(playerIdx).cards(iIdx) = current.players(playerIdx).cards(iIdx)
                cgNew.players(playerIdx).card_handles(iIdx) = current.players(playerIdx).card_handles(iIdx)
            Next
        Next

        For iIdx = 0 To UBound(cg.playerStacks)
            cgNew.playerStacks(iIdx).x = current.playerStacks(iIdx).x
            cgNew.playerStacks(iIdx).y = current.playerStacks(iIdx).y
            cgNew.playerStacks(iIdx).amount = current.playerStacks(iIdx).amount
            cgNew.playerStacks(iIdx).alignment = current.playerStacks(iIdx).alignment
            cgNew.playerStacks(iIdx).handle = current.playerStacks(iIdx).handle

        Next

        For iIdx = 0 To UBound(cg.tablepots)
            cgNew.tablepots(iIdx).amount = current.tablepots(iIdx).amount
            cgNew.tablepots(iIdx).x = current.tablepots(iIdx).x
            cgNew.tablepots(iIdx).y = current.tablepots(iIdx).y
            cgNew.tablepots(iIdx).handle = current.tablepots(iIdx).handle
            cgNew.tablepots(iIdx).alignment = current.tablepots(iIdx).alignment
        Next

        cgNew.numCommonCardsOut = current.numCommonCardsOut
        cgNew.numHandCardsOut = current.numHandCardsOut
        cgNew.someoneHasWon = current.someoneHasWon
        cgNew.currentPotNumber = current.currentPotNumber

        'common cards
        For iIdx = 0 To UBound(cg.commonCards)
            cgNew.commonCards(iIdx) = current.commonCards(iIdx)
            cgNew.commonCardsHandles(iIdx) = current.commonCardsHandles(iIdx)
        Next

        'Save the screen in the drawing system
        cgNew.savedScreen = drawTable.saveScreen

        'adding it
        undoList.Add(cgNew)

        Return undoList.Count()
    End Function

    'Get a saved screen from the undo collection.
    'First param screenNum = index (1,2,...) to the collection
    Public Function gotoSavedScreen(ByVal screenNum As Integer) As Boolean

        ' screenNum is 1-based, like the Collection. Snapshots after it are dropped and the chosen
        ' one is kept, so it can be returned to again. A number out of range returns False and
        ' changes nothing.
        If screenNum < 1 Or screenNum > undoList.Count Then                                   'invalid screen index
            gotoSavedScreen = False
            Exit Function
        End If

        'Remove all screens after the selected screen
        Dim idx As Integer
        ' Removing from the end keeps the lower indexes valid while the loop runs.
        For idx = undoList.Count To screenNum + 1 Step -1
            undoList.Remove(idx)                                                ' start from the end to remove all items after selected screen
        Next

        Dim saved As clsChangingData = CType(undoList.Item(screenNum), clsChangingData)              'Restoring saved data from the selected screen
        ' The snapshot is copied into a new object, so play after the restore does not alter the
        ' saved copy.
        Dim cgNew As New clsChangingData                                    'New data is gathered in this variable
        Dim iIdx As Integer
        Dim playerIdx As Integer

        For playerIdx = 0 To UBound(cg.players)
            cgNew.players(playerIdx).isPlaying = saved.players(playerIdx).isPlaying
            cgNew.players(playerIdx).isStillPlaying = saved.players(playerIdx).isStillPlaying
            cgNew.players(playerIdx).name = saved.players(playerIdx).name
            cgNew.players(playerIdx).money = saved.players(playerIdx).money
            cgNew.players(playerIdx).isAllIn = saved.players(playerIdx).isAllIn
            cgNew.players(playerIdx).wonMoney = saved.players(playerIdx).wonMoney
            cgNew.players(playerIdx).isDisconnected = saved.players(playerIdx).isDisconnected
            cgNew.players(playerIdx).nameBox_x = saved.players(playerIdx).nameBox_x
            cgNew.players(playerIdx).nameBox_y = saved.players(playerIdx).nameBox_y
            cgNew.players(playerIdx).button_x = saved.players(playerIdx).button_x
            cgNew.players(playerIdx).button_y = saved.players(playerIdx).button_y
            cgNew.players(playerIdx).smallCard_x = saved.players(playerIdx).smallCard_x
            cgNew.players(playerIdx).smallCard_y = saved.players(playerIdx).smallCard_y
            For iIdx = 0 To UBound(saved.players(playerIdx).cards)
                cgNew.players(playerIdx).cards(iIdx) = saved.players(playerIdx).cards(iIdx)
                cgNew.players(playerIdx).card_handles(iIdx) = saved.players(playerIdx).card_handles(iIdx)
            Next
        Next

        For iIdx = 0 To UBound(cg.playerStacks)
            cgNew.playerStacks(iIdx).x = saved.playerStacks(iIdx).x
            cgNew.playerStacks(iIdx).y = saved.playerStacks(iIdx).y
            cgNew.playerStacks(iIdx).amount = saved.playerStacks(iIdx).amount
            cgNew.playerStacks(iIdx).alignment = saved.playerStacks(iIdx).alignment
            cgNew.playerStacks(iIdx).handle = saved.playerStacks(iIdx).handle
        Next

        For iIdx = 0 To UBound(cg.tablepots)
            cgNew.tablepots(iIdx).amount = saved.tablepots(iIdx).amount
            cgNew.tablepots(iIdx).x = saved.tablepots(iIdx).x
            cgNew.tablepots(iIdx).y = saved.tablepots(iIdx).y
            cgNew.tablepots(iIdx).handle = saved.tablepots(iIdx).handle
            cgNew.tablepots(iIdx).alignment = saved.tablepots(iIdx).alignment
        Next

        cgNew.numCommonCardsOut = saved.numCommonCardsOut
        cgNew.numHandCardsOut = saved.numHandCardsOut
        cgNew.someoneHasWon = saved.someoneHasWon
        cgNew.currentPotNumber = saved.currentPotNumber

        'common cards
        For iIdx = 0 To UBound(cg.commonCards)
            cgNew.commonCards(iIdx) = saved.commonCards(iIdx)
            cgNew.commonCardsHandles(iIdx) = saved.commonCardsHandles(iIdx)
        Next

        'Save the screen in the drawing system
        cgNew.savedScreen = drawTable.saveScreen

        ' cg is replaced before the saved picture is shown, so the data and the screen belong to
        ' the same snapshot.
        cg = cgNew
        drawTable.showSavedScreen(CInt(undoList.Item(screenNum).savedScreen))

        gotoSavedScreen = True
    End Function

End Class
