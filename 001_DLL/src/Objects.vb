''' <summary>
''' Every structure here is marked Serializable, and every member is an auto-property of a
''' serializable type, so each structure can be serialized whole. A default instance leaves Message
''' as Nothing, not an empty string.
''' </summary>
<Serializable()> Public Structure MessageStructure
    Property Message As String
    ''' <summary>
    ''' The server's reply codes; assigned to Message they read as "0" to "3".
    ''' </summary>
    Public Enum Messages
        ApprovedReservation = 0
        AlreadyReserved = 1
        AcceptedPokemon = 2
        RejectedPokemon = 3
    End Enum
End Structure

<Serializable()> Public Structure PokemonData
    Property IP As String
    Property ID As String
    Property PokemonName As String
    Property PokemonData As Byte()
End Structure

<Serializable()> Public Structure DeleteStructure
    Property IP As String
End Structure

<Serializable()> Public Structure SearchRequest
    Property Search As Boolean
    Property Name As String
End Structure

<Serializable()> Public Structure SearchResults
    ''' <summary>
    ''' In a default SearchResults, Results is Nothing, so readers must check it before iterating.
    ''' The Search flag sits beside it, matching the one in SearchRequest.
    ''' </summary>
    Property Results As List(Of String)
    Property Search As Boolean
End Structure

<Serializable()> Public Structure ReservePokemon
    Property IP As String
    Property ID As String
    Property Overwrite As Boolean
End Structure

<Serializable()> Public Structure RequestPokemonInformation
    Property ID As String
    ''' <summary>
    ''' A default instance has KeyOption set to UI, because UI is the first member of Options and so
    ''' has the value 0.
    ''' </summary>
    Property KeyOption As Options
    ''' <summary>
    ''' UI asks for the parsed details, DP for the raw file.
    ''' </summary>
    Public Enum Options
        UI
        DP
    End Enum
End Structure

<Serializable()> Public Structure Information
    Property Name As String
    Property Gender As String
    Property Nature As String
    Property Origin As String
    Property OTName As String
    Property NickName As String
    Property InternalID As String
    Property DexNumber As Integer
    Property OTID As Integer
    Property SID As Integer
    Property Exp As Integer
    Property Level As Integer
    Property Shiny As Boolean
    Property FateFulEncounter As Boolean
    Property IsEgg As Boolean
    ''' <summary>
    ''' Moves is Nothing in a default Information until a list is assigned.
    ''' </summary>
    Property Moves As List(Of String)

    Property PkmIV As IV
    Property PkmEV As EV
    ''' <summary>
    ''' The stats, IV and EV values below are stored as strings rather than numbers, so any
    ''' arithmetic needs a parse first.
    ''' </summary>
    Property PkmStats As Stats
    <Serializable()> Public Structure Stats
        Property HP As String
        Property Attack As String
        Property Defense As String
        Property Speed As String
        Property Sp_Atk As String
        Property Sp_Def As String
    End Structure
    <Serializable()> Public Structure IV
        Property HP As String
        Property Attack As String
        Property Defense As String
        Property Speed As String
        Property Sp_Atk As String
        Property Sp_Def As String
    End Structure
    <Serializable()> Public Structure EV
        Property HP As String
        Property Attack As String
        Property Defense As String
        Property Speed As String
        Property Sp_Atk As String
        Property Sp_Def As String
    End Structure
End Structure

<Serializable()> Public Structure ReportPokemon
    Property ID As String
    Property ReportedBy As String

    ''' <summary>
    ''' Only ID is returned, so ReportedBy never shows when a ReportPokemon is displayed or
    ''' converted to text. If ID is Nothing, the result is Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ID
    End Function
End Structure

'Chat Com
<Serializable()> Public Structure ChatMessage
    Property sender As String
    Property message As String
End Structure

<Serializable()> Public Structure FullList
    ''' <summary>
    ''' In a default instance userlist is Nothing, not an empty list.
    ''' </summary>
    Property userlist As List(Of String)
End Structure

<Serializable()> Public Structure IndividualPerson
    Property person As String
    ''' <summary>
    ''' The login flag travels with a single person name.
    ''' </summary>
    Property login As Boolean
End Structure
