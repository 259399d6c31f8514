Imports System.Windows.Controls

Partial Public Class MainStat
    Inherits Elysium.Controls.Window

    ''' <summary>
    ''' These fields are Friend, so any code in the assembly can reach them, not just this window.
    ''' Each is declared WithEvents, so handlers written elsewhere in this partial class with a
    ''' Handles clause attach to whatever object the field holds. Assigning a new control to a field
    ''' moves those handlers to it. While a field is Nothing, its handlers never fire.
    ''' </summary>
    Friend WithEvents WholeForm As Grid
    Friend WithEvents MainTab As TabControl
    ''' <summary>
    ''' Label fields show their text through Content, not Text, so any value meant for one of these
    ''' labels must be set through Content.
    ''' </summary>
    Friend WithEvents NaName As Label
    Friend WithEvents NaCountry As Label
    Friend WithEvents NaBatting As Label
    Friend WithEvents NaBowling As Label
    Friend WithEvents NaBirthdate As Label
    Friend WithEvents NaFirstTest As Label
    Friend WithEvents NaLastTest As Label
    Friend WithEvents NaDeath As Label
    Friend WithEvents NaTestMatch As Label
    Friend WithEvents StName As Label
    Friend WithEvents StCountry As Label
    Friend WithEvents StBatting As Label
    Friend WithEvents StBowling As Label
    Friend WithEvents StBirthdate As Label
    Friend WithEvents StFirstTest As Label
    Friend WithEvents StLastTest As Label
    Friend WithEvents StDeath As Label
    Friend WithEvents StTestMatch As Label
    Friend WithEvents NaOvers As Label
    Friend WithEvents NaMaidens As Label
    Friend WithEvents NaRuns As Label
    Friend WithEvents NaWicket As Label
    Friend WithEvents NaAverage As Label
    Friend WithEvents StOvers As Label
    Friend WithEvents StMaidens As Label
    Friend WithEvents StRuns As Label
    Friend WithEvents StWicket As Label
    Friend WithEvents StAverage As Label
    Friend WithEvents NaBallsBowled As Label
    Friend WithEvents NaEconomy As Label
    Friend WithEvents NaBStrikeRate As Label
    Friend WithEvents NaBBM As Label
    Friend WithEvents NaBBI As Label
    Friend WithEvents StBallsBowled As Label
    Friend WithEvents StEconomy As Label
    Friend WithEvents StBStrikeRate As Label
    Friend WithEvents StBBM As Label
    Friend WithEvents StBBI As Label
    Friend WithEvents NaFiveWicket As Label
    Friend WithEvents NaTenWicket As Label
    Friend WithEvents NaBowlRate As Label
    Friend WithEvents StFiveWicket As Label
    Friend WithEvents StTenWicket As Label
    Friend WithEvents StBowlRate As Label
    Friend WithEvents NaInnings As Label
    Friend WithEvents NaHighScore As Label
    Friend WithEvents NaBatRuns As Label
    Friend WithEvents NaNotOuts As Label
    Friend WithEvents NaBallsFaced As Label
    Friend WithEvents StInnings As Label
    Friend WithEvents StHighScore As Label
    Friend WithEvents StBatRuns As Label
    Friend WithEvents StNotOuts As Label
    Friend WithEvents StBallsFaced As Label
    Friend WithEvents NaBatAve As Label
    Friend WithEvents NaFifty As Label
    Friend WithEvents NaHundred As Label
    Friend WithEvents NaTwoHundred As Label
    Friend WithEvents NaThreeHundred As Label
    Friend WithEvents StBatAve As Label
    Friend WithEvents StFifty As Label
    Friend WithEvents StHundred As Label
    Friend WithEvents StTwoHundred As Label
    Friend WithEvents StThreeHundred As Label
    Friend WithEvents NaFours As Label
    Friend WithEvents NaSixes As Label
    Friend WithEvents NaBatStrikeRate As Label
    Friend WithEvents NaDucks As Label
    Friend WithEvents NaParis As Label
    Friend WithEvents StFours As Label
    Friend WithEvents StSixes As Label
    Friend WithEvents StBatStrikeRate As Label
    Friend WithEvents StDucks As Label
    Friend WithEvents StPairs As Label
    Friend WithEvents NaBatRate As Label
    Friend WithEvents NaCatches As Label
    Friend WithEvents NaStumpings As Label
    Friend WithEvents NaWicketRating As Label
    Friend WithEvents StBatRate As Label
    Friend WithEvents StCatches As Label
    Friend WithEvents StStumpings As Label
    Friend WithEvents StWicketRating As Label
    Friend WithEvents TeamTab As TabControl
    Friend WithEvents SelectTeamPanel As Grid
    Friend WithEvents chkCommentary As CheckBox
    Friend WithEvents btnCal As Button
    Friend WithEvents TPlayer1 As Label
    Friend WithEvents btnOpen1 As Button
    Friend WithEvents btnSave1 As Button
    Friend WithEvents TPlayer2 As Label
    Friend WithEvents btnOpen2 As Button
    Friend WithEvents btnSave2 As Button
    Friend WithEvents T1Captain As ComboBox
    Friend WithEvents T1WicketKeeper As ComboBox
    Friend WithEvents T1OpeningBowler1 As ComboBox
    Friend WithEvents T1OpeningBowler2 As ComboBox
    Friend WithEvents Team1Box As ListBox
    Friend WithEvents Delete1 As MenuItem
    Friend WithEvents Captain1 As MenuItem
    Friend WithEvents WicketKeeper1 As MenuItem
    Friend WithEvents Opening1Bowler1 As MenuItem
    Friend WithEvents Opening2Bowler1 As MenuItem
    Friend WithEvents Move1 As MenuItem
    Friend WithEvents Swap1 As MenuItem
    Friend WithEvents Clear1 As MenuItem
    Friend WithEvents T2Captain As ComboBox
    Friend WithEvents T2WicketKeeper As ComboBox
    Friend WithEvents T2OpeningBowler1 As ComboBox
    Friend WithEvents T2OpeningBowler2 As ComboBox
    Friend WithEvents Team2Box As ListBox
    Friend WithEvents Delete2 As MenuItem
    Friend WithEvents Captain2 As MenuItem
    Friend WithEvents WicketKeeper2 As MenuItem
    Friend WithEvents Opening1Bowler2 As MenuItem
    Friend WithEvents Opening2Bowler2 As MenuItem
    Friend WithEvents Move2 As MenuItem
    Friend WithEvents Swap2 As MenuItem
    Friend WithEvents Clear2 As MenuItem
    Friend WithEvents cmbGround As ComboBox
    Friend WithEvents lblDay As Label
    Friend WithEvents lblOver As Label
    Friend WithEvents lblLead As Label
    Friend WithEvents lblT1I1 As Label
    Friend WithEvents lblT2I1 As Label
    Friend WithEvents lblT1I2 As Label
    Friend WithEvents lblT2I2 As Label
    Friend WithEvents LengthCombo As ComboBox
    Friend WithEvents btnSimulate As Button
    Friend WithEvents MainText As TextBox
    Friend WithEvents mnuHighlights As MenuItem
    Friend WithEvents ScoreCardGrid As Grid
    Friend WithEvents ScoreGrid As ListBox
    Friend WithEvents btnI1Batting As Button
    Friend WithEvents btnI1Bowling As Button
    Friend WithEvents btnI2Batting As Button
    Friend WithEvents btnI2Bowling As Button
    Friend WithEvents btnI3Batting As Button
    Friend WithEvents btnI3Bowling As Button
    Friend WithEvents btnI4Batting As Button
    Friend WithEvents btnI4Bowling As Button
    ''' <summary>
    ''' This is a TextBox despite its prefix, so its value is read and written through Text rather
    ''' than Content.
    ''' </summary>
    Friend WithEvents lblFoW As TextBox
    Friend WithEvents lblWinningTeam As Label
    Friend WithEvents lblMargin As Label
    Friend WithEvents lblMoM As Label
    Friend WithEvents BattingData As TextBox
    Friend WithEvents BowlingData As TextBox
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnSaveResult As Button
    Friend WithEvents BirthdayTab As TabItem
    Friend WithEvents currentbirthday As Label
    Friend WithEvents BirthdayBox As ListBox
    ''' <summary>
    ''' BirthdayBox and Birthday are separate ListBoxes with near-identical names, so check which
    ''' one a handler refers to before changing either.
    ''' </summary>
    Friend WithEvents Birthday As ListBox
    Friend WithEvents daybox As TextBox
    Friend WithEvents monthbox As TextBox
    Friend WithEvents btnbdaysubmit As Button
    Friend WithEvents btnChangeInt As Button
    Friend WithEvents btnReset As Button
    Friend WithEvents chkassociation As CheckBox
    Friend WithEvents SBox As TextBox
    Friend WithEvents PlayerBox As ListBox
    Friend WithEvents Add1 As MenuItem
    Friend WithEvents Add2 As MenuItem
    Friend WithEvents CountryList As ListBox

End Class
