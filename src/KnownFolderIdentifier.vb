''' <summary>
''' Known folder GUIDs
''' </summary>
''' <remarks>http://msdn.microsoft.com/en-us/library/cc976775.aspx</remarks>
Public Class KnownFolderIdentifier

    ''' <summary>
    ''' Each field is built once, when the class is first touched, by parsing its braced hex string
    ''' with the Guid(String) constructor. A malformed string would make that first access throw a
    ''' TypeInitializationException rather than failing at this line.
    ''' </summary>
    Public Shared ReadOnly Ringtones As Guid = New Guid("{C870044B-F49E-4126-A9C3-B52A1FF411E8}")
    Public Shared ReadOnly UserPinned As Guid = New Guid("{9E3995AB-1F9C-4F13-B827-48B24B6C7174}")
    ''' <summary>
    ''' Guid is a value type, so reading a field hands back a copy. ReadOnly stops any code outside
    ''' the shared initializer from replacing the value.
    ''' </summary>
    Public Shared ReadOnly Libraries As Guid = New Guid("{1B3EA5DC-B587-4786-B4EF-BD1DC332AEAE}")
    Public Shared ReadOnly Network As Guid = New Guid("{D20BEEC4-5CA8-4905-AE3B-BF251EA09B53}")
    ''' <summary>
    ''' A KnownFolder's Id can be tested against these fields with equality. Equality checks all
    ''' sixteen bytes, so a single differing hex digit means no match.
    ''' </summary>
    Public Shared ReadOnly Computer As Guid = New Guid("{0AC0837C-BBF8-452A-850D-79D08E667CA7}")
    Public Shared ReadOnly Internet As Guid = New Guid("{4D9F7874-4E0C-4904-967B-40B0D20C3E4B}")
    Public Shared ReadOnly ControlPanel As Guid = New Guid("{82A74AEB-AEB4-465C-A014-D097EE346D63}")
    Public Shared ReadOnly Printers As Guid = New Guid("{76FC4E2D-D6AD-4519-A663-37BD56068185}")
    Public Shared ReadOnly SyncManager As Guid = New Guid("{43668BF8-C14E-49B2-97C9-747784D784B7}")
    Public Shared ReadOnly SyncSetup As Guid = New Guid("{0F214138-B1D3-4A90-BBA9-27CBC0C5389A}")
    Public Shared ReadOnly Conflict As Guid = New Guid("{4BFEFB45-347D-4006-A5BE-AC0CB0567192}")
    Public Shared ReadOnly SyncResults As Guid = New Guid("{289A9A43-BE44-4057-A41B-587A76D7E7F9}")
    Public Shared ReadOnly RecycleBin As Guid = New Guid("{B7534046-3ECB-4C18-BE4E-64CD4CB7D6AC}")
    Public Shared ReadOnly Connections As Guid = New Guid("{6F0CD92B-2E97-45D1-88FF-B0D186B8DEDD}")
    Public Shared ReadOnly Fonts As Guid = New Guid("{FD228CB7-AE11-4AE3-864C-16F3910AB8FE}")
    ''' <summary>
    ''' Desktop and PublicDesktop below hold different values, so a check against one field never
    ''' matches the other.
    ''' </summary>
    Public Shared ReadOnly Desktop As Guid = New Guid("{B4BFCC3A-DB2C-424C-B029-7FE99A87C641}")
    Public Shared ReadOnly Startup As Guid = New Guid("{B97D20BB-F46A-4C97-BA10-5E3608430854}")
    Public Shared ReadOnly Programs As Guid = New Guid("{A77F5D77-2E2B-44C3-A6A2-ABA601054A51}")
    Public Shared ReadOnly StartMenu As Guid = New Guid("{625B53C3-AB48-4EC1-BA1F-A1EF4146FC19}")
    Public Shared ReadOnly Recent As Guid = New Guid("{AE50C081-EBD2-438A-8655-8A092E34987A}")
    Public Shared ReadOnly SendTo As Guid = New Guid("{8983036C-27C0-404B-8F08-102D10DCFD74}")
    Public Shared ReadOnly Documents As Guid = New Guid("{FDD39AD0-238F-46AF-ADB4-6C85480369C7}")
    Public Shared ReadOnly Favorites As Guid = New Guid("{1777F761-68AD-4D8A-87BD-30B759FA33DD}")
    Public Shared ReadOnly NetHood As Guid = New Guid("{C5ABBF53-E17F-4121-8900-86626FC2C973}")
    Public Shared ReadOnly PrintHood As Guid = New Guid("{9274BD8D-CFD1-41C3-B35E-B13F55A758F4}")
    Public Shared ReadOnly Templates As Guid = New Guid("{A63293E8-664E-48DB-A079-DF759E0509F7}")
    ''' <summary>
    ''' The Common-prefixed fields hold values distinct from their unprefixed counterparts, for
    ''' example CommonStartup differs from Startup, so each needs its own comparison.
    ''' </summary>
    Public Shared ReadOnly CommonStartup As Guid = New Guid("{82A5EA35-D9CD-47C5-9629-E15D2F714E6E}")
    Public Shared ReadOnly CommonPrograms As Guid = New Guid("{0139D44E-6AFE-49F2-8690-3DAFCAE6FFB8}")
    Public Shared ReadOnly CommonStartMenu As Guid = New Guid("{A4115719-D62E-491D-AA7C-E74B8BE3B067}")
    Public Shared ReadOnly PublicDesktop As Guid = New Guid("{C4AA340D-F20F-4863-AFEF-F87EF2E6BA25}")
    Public Shared ReadOnly ProgramData As Guid = New Guid("{62AB5D82-FDC1-4DC3-A9DD-070D1D495D97}")
    Public Shared ReadOnly CommonTemplates As Guid = New Guid("{B94237E7-57AC-4347-9151-B08C6C32D1F7}")
    Public Shared ReadOnly PublicDocuments As Guid = New Guid("{ED4824AF-DCE4-45A8-81E2-FC7965083634}")
    ''' <summary>
    ''' RoamingAppData, LocalAppData and LocalAppDataLow are three unrelated values; nothing here
    ''' derives one from another or orders them.
    ''' </summary>
    Public Shared ReadOnly RoamingAppData As Guid = New Guid("{3EB685DB-65F9-4CF6-A03A-E3EF65729F3D}")
    Public Shared ReadOnly LocalAppData As Guid = New Guid("{F1B32785-6FBA-4FCF-9D55-7B8E7F157091}")
    Public Shared ReadOnly LocalAppDataLow As Guid = New Guid("{A520A1A4-1780-4FF6-BD18-167343C5AF16}")
    Public Shared ReadOnly InternetCache As Guid = New Guid("{352481E8-33BE-4251-BA85-6007CAEDCF9D}")
    Public Shared ReadOnly Cookies As Guid = New Guid("{2B0F765D-C0E9-4171-908E-08A611B84FF6}")
    Public Shared ReadOnly History As Guid = New Guid("{D9DC8A3B-B784-432E-A781-5A1130A75963}")
    ''' <summary>
    ''' Within this class an unqualified System names this field, not the namespace, so any code
    ''' added here that needs the namespace must write Global.System.
    ''' </summary>
    Public Shared ReadOnly System As Guid = New Guid("{1AC14E77-02E7-4E5D-B744-2EB1AE5198B7}")
    Public Shared ReadOnly SystemX86 As Guid = New Guid("{D65231B0-B2F1-4857-A4CE-A8E7C6EA7D27}")
    Public Shared ReadOnly Windows As Guid = New Guid("{F38BF404-1D43-42F2-9305-67DE0B28FC23}")
    Public Shared ReadOnly Profile As Guid = New Guid("{5E6C858F-0E22-4760-9AFE-EA3317B67173}")
    Public Shared ReadOnly Pictures As Guid = New Guid("{33E28130-4E1E-4676-835A-98395C3BC3BB}")
    ''' <summary>
    ''' The X86, X64 and unsuffixed Program Files fields are all distinct values. Nothing here picks
    ''' among them, so callers choose the field themselves.
    ''' </summary>
    Public Shared ReadOnly ProgramFilesX86 As Guid = New Guid("{7C5A40EF-A0FB-4BFC-874A-C0F2E0B9FA8E}")
    Public Shared ReadOnly ProgramFilesCommonX86 As Guid = New Guid("{DE974D24-D9C6-4D3E-BF91-F4455120B917}")
    Public Shared ReadOnly ProgramFilesX64 As Guid = New Guid("{6D809377-6AF0-444B-8957-A3773F02200E}")
    Public Shared ReadOnly ProgramFilesCommonX64 As Guid = New Guid("{6365D5A7-0F0D-45E5-87F6-0DA56B6A4F7D}")
    Public Shared ReadOnly ProgramFiles As Guid = New Guid("{905E63B6-C1BF-494E-B29C-65B732D3D21A}")
    Public Shared ReadOnly ProgramFilesCommon As Guid = New Guid("{F7F1ED05-9F6D-47A2-AAAE-29D317C6F066}")
    Public Shared ReadOnly AdminTools As Guid = New Guid("{724EF170-A42D-4FEF-9F26-B60E846FBA4F}")
    Public Shared ReadOnly CommonAdminTools As Guid = New Guid("{D0384E7D-BAC3-4797-8F14-CBA229B392B5}")
    Public Shared ReadOnly Music As Guid = New Guid("{4BD8D571-6D19-48D3-BE97-422220080E43}")
    Public Shared ReadOnly Videos As Guid = New Guid("{18989B1D-99B5-455B-841C-AB7C74E4DDFC}")
    ''' <summary>
    ''' Each Public-prefixed field is separate from its per-user namesake, for example
    ''' PublicPictures versus Pictures.
    ''' </summary>
    Public Shared ReadOnly PublicPictures As Guid = New Guid("{B6EBFB86-6907-413C-9AF7-4FC2ABF07CC5}")
    Public Shared ReadOnly PublicMusic As Guid = New Guid("{3214FAB5-9757-4298-BB61-92A9DEAA44FF}")
    Public Shared ReadOnly PublicVideos As Guid = New Guid("{2400183A-6185-49FB-A2D8-4A392A602BA3}")
    Public Shared ReadOnly ResourceDir As Guid = New Guid("{8AD10C31-2ADB-4296-A8F7-E4701232C972}")
    Public Shared ReadOnly LocalizedResourcesDir As Guid = New Guid("{2A00375E-224C-49DE-B8D1-440DF7EF3DDC}")
    Public Shared ReadOnly CommonOEMLinks As Guid = New Guid("{C1BAE2D0-10DF-4334-BEDD-7AA20B227A9D}")
    Public Shared ReadOnly CDBurning As Guid = New Guid("{9E52AB10-F80D-49DF-ACB8-4330F5687855}")
    Public Shared ReadOnly UserProfiles As Guid = New Guid("{0762D272-C50A-4BB0-A382-697DCD729B80}")
    Public Shared ReadOnly Playlists As Guid = New Guid("{DE92C1C7-837F-4F69-A3BB-86E631204A23}")
    ''' <summary>
    ''' The Sample fields form a group only by name. No collection or lookup ties them together, so
    ''' code wanting all of them must name each field.
    ''' </summary>
    Public Shared ReadOnly SamplePlaylists As Guid = New Guid("{15CA69B3-30EE-49C1-ACE1-6B5EC372AFB5}")
    Public Shared ReadOnly SampleMusic As Guid = New Guid("{B250C668-F57D-4EE1-A63C-290EE7D1AA1F}")
    Public Shared ReadOnly SamplePictures As Guid = New Guid("{C4900540-2379-4C75-844B-64E6FAF8716B}")
    Public Shared ReadOnly SampleVideos As Guid = New Guid("{859EAD94-2E85-48AD-A71A-0969CB56A6CD}")
    Public Shared ReadOnly PhotoAlbums As Guid = New Guid("{69D2CF90-FC33-4FB7-9A0C-EBB0F0FCB43C}")
    ''' <summary>
    ''' Square brackets escape the keyword so it can serve as a field name; after a dot, as in
    ''' KnownFolderIdentifier.Public, no brackets are needed.
    ''' </summary>
    Public Shared ReadOnly [Public] As Guid = New Guid("{DFDF76A2-C82A-4D63-906A-5644AC457385}")
    Public Shared ReadOnly ChangeRemovePrograms As Guid = New Guid("{DF7266AC-9274-4867-8D55-3BD661DE872D}")
    Public Shared ReadOnly AppUpdates As Guid = New Guid("{A305CE99-F527-492B-8B1A-7E76FA98D6E4}")
    Public Shared ReadOnly AddNewPrograms As Guid = New Guid("{DE61D971-5EBC-4F02-A3A9-6C82895E5C04}")
    ''' <summary>
    ''' Downloads and PublicDownloads follow the same per-user versus Public pairing as Documents
    ''' and PublicDocuments, each a separate value.
    ''' </summary>
    Public Shared ReadOnly Downloads As Guid = New Guid("{374DE290-123F-4565-9164-39C4925E467B}")
    Public Shared ReadOnly PublicDownloads As Guid = New Guid("{3D644C9B-1FB8-4F30-9B45-F670235F79C0}")
    Public Shared ReadOnly SavedSearches As Guid = New Guid("{7D1D3A04-DEBB-4115-95CF-2F29DA2920DA}")
    Public Shared ReadOnly QuickLaunch As Guid = New Guid("{52A4F021-7B75-48A9-9F6B-4B87A210BC8F}")
    ''' <summary>
    ''' Hex letters from here on are often lowercase. Guid parsing ignores case, so a lowercase and
    ''' an uppercase spelling of the same digits give equal Guid values.
    ''' </summary>
    Public Shared ReadOnly Contacts As Guid = New Guid("{56784854-C6CB-462b-8169-88E350ACB882}")
    Public Shared ReadOnly SidebarParts As Guid = New Guid("{A75D362E-50FC-4fb7-AC2C-A8BEAA314493}")
    Public Shared ReadOnly SidebarDefaultParts As Guid = New Guid("{7B396E54-9EC5-4300-BE0A-2482EBAE1A26}")
    Public Shared ReadOnly TreeProperties As Guid = New Guid("{5b3749ad-b49f-49c1-83eb-15370fbd4882}")
    Public Shared ReadOnly PublicGameTasks As Guid = New Guid("{DEBF2536-E1A8-4c59-B6A2-414586476AEA}")
    ''' <summary>
    ''' GameTasks and PublicGameTasks likewise differ, and SavedGames and Games are two more
    ''' unrelated values.
    ''' </summary>
    Public Shared ReadOnly GameTasks As Guid = New Guid("{054FAE61-4DD8-4787-80B6-090220C4B700}")
    Public Shared ReadOnly SavedGames As Guid = New Guid("{4C5C32FF-BB9D-43b0-B5B4-2D72E54EAAA4}")
    Public Shared ReadOnly Games As Guid = New Guid("{CAC52C1A-B53D-4edc-92D7-6B2E8AC19434}")
    Public Shared ReadOnly RecordedTV As Guid = New Guid("{bd85e001-112e-431e-983b-7b15ac09fff1}")
    ''' <summary>
    ''' VB names are case-insensitive, so SEARCH_MAPI and Search_Mapi refer to the same field, but
    ''' the underscore must be kept.
    ''' </summary>
    Public Shared ReadOnly SEARCH_MAPI As Guid = New Guid("{98ec0e18-2098-4d44-8644-66979315a281}")
    Public Shared ReadOnly SEARCH_CSC As Guid = New Guid("{ee32e446-31ca-4aba-814f-a5ebd2fd6d5e}")
    Public Shared ReadOnly Links As Guid = New Guid("{bfb9d5e0-c6a9-404c-b2b2-ae6db6af4968}")
    Public Shared ReadOnly UsersFiles As Guid = New Guid("{f3ce0f7c-4901-4acc-8648-d5d44b04ef8f}")
    Public Shared ReadOnly SearchHome As Guid = New Guid("{190337d1-b8ca-4121-a639-6d472d16972a}")
    Public Shared ReadOnly OriginalImages As Guid = New Guid("{2C36C0AA-5812-4b87-BFD0-4CD0DFB19B39}")
    Public Shared ReadOnly Screenshots As Guid = New Guid("{b7bede81-df94-4682-a7d8-57a52620b86f}")
    Public Shared ReadOnly OneDrive As Guid = New Guid("{A52BBA46-E9E1-435f-B3D9-28DAA648C0F6}")
    ''' <summary>
    ''' This has the same digits as Contacts, differing only in letter case. After parsing, the two
    ''' fields are equal, and a match on this value cannot tell them apart.
    ''' </summary>
    Public Shared ReadOnly OfflineFilesFolder As Guid = New Guid("{56784854-c6cb-462b-8169-88e350acb882}")

    '集会ファイル: Windows 7, Windows Server 2008 R2
    Public Shared ReadOnly MusicLibrary As Guid = New Guid("{2112AB0A-C86A-4ffe-A368-0DE96E47012E}")
    ''' <summary>
    ''' The four library fields after the comment above are used like the others. Nothing here
    ''' checks the running Windows version before a value is handed out.
    ''' </summary>
    Public Shared ReadOnly DocumentsLibrary As Guid = New Guid("{7b0db17d-9cd2-4a93-9733-46cc89022e7c}")
    Public Shared ReadOnly VideosLibrary As Guid = New Guid("{491E922F-5643-4af4-A7EB-4E7A138D8174}")
    ''' <summary>
    ''' Field order carries no meaning because no initializer reads another field, so entries can be
    ''' reordered or added without affecting the rest.
    ''' </summary>
    Public Shared ReadOnly PicturesLibrary As Guid = New Guid("{a990ae9f-a03b-4e80-94bc-9912d7504104}")
End Class
