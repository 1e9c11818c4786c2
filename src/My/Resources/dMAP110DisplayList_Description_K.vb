' Exposes the string entries of one embedded resource table as read-only Shared properties, each
' returning the text stored under one fixed key. Every property getter goes through the
' ResourceManager property, which builds a single ResourceManager on first use and keeps it in a
' Shared field for the rest of the process. The Shared Culture value is passed to every lookup, so
' setting it once sends all later reads to that culture's resources, while leaving it Nothing lets
' each read follow the calling thread's CurrentUICulture. No call order is required, because the
' first property read creates the manager on demand.
Namespace My.Resources
    
    ''' <summary>
    ''' GeneratedCodeAttribute marks the class as produced by the StronglyTypedResourceBuilder from
    ''' a .resx file, so when the class is rebuilt from that file, hand edits made here are replaced
    ''' and key changes belong in the .resx. DebuggerNonUserCodeAttribute makes the debugger, with
    ''' Just My Code on, step over these getters instead of into them, so a breakpoint is needed to
    ''' stop inside one.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class dMAP110DisplayList_Description_K
        
        ''' <summary>
        ''' Holds the one ResourceManager shared by every getter. It starts as Nothing and is filled
        ''' by the first read of the ResourceManager property, and no code in the class clears it
        ''' afterwards, so all later lookups in every culture share this one manager and the
        ''' resource sets it has already loaded.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Culture handed to every GetString call below. It starts as Nothing, and a Nothing
        ''' culture makes GetString use the calling thread's CurrentUICulture at the moment of each
        ''' call, so two threads with different UI cultures read different text from the same
        ''' property. The field is Shared, not per thread, so once a value is assigned it applies to
        ''' every thread at once.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        ''' <summary>
        ''' Every member is Shared, so an instance holds no state and is never needed to read a
        ''' string; the suppression stops the analysis rule from flagging this constructor for
        ''' having no callers. Friend access keeps code outside the assembly from creating
        ''' instances.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' ReferenceEquals tests for Nothing by reference alone, with no operator overload
                ' involved. The test takes no lock: two threads that both see Nothing each build a
                ' manager and both assign it, and each still returns a non-Nothing manager. Only
                ' the instance written last stays in the field, so at worst one extra manager is
                ' built.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name has to equal the manifest resource name the build gives the
                    ' embedded .resx, here
                    ' NORLANIA.dMAP110.Client.Forms.dMAP110DisplayList_Description_K. The
                    ' constructor does not load anything, so a mismatch does not fail here. If the
                    ' root namespace or the file's folder changes and this string is not changed
                    ' with it, the first GetString call below throws
                    ' MissingManifestResourceException instead. The assembly passed in is the one
                    ' that holds this class, and satellite assemblies for other cultures are
                    ' looked up relative to it.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110DisplayList_Description_K", GetType(dMAP110DisplayList_Description_K).Assembly)
                    ' The field is written only here and only while it still holds Nothing, so
                    ' after the first successful read every later call returns this same instance.
                    ' If building the manager threw, the field would stay Nothing and the next
                    ' read would try again.
                    resourceMan = temp
                End If
                ' Code outside the class can use the returned manager directly, for instance to
                ' call GetString with a key that has no property here; it then uses the same base
                ' name and assembly as the getters below.
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Reports only the value last stored, not the culture actually in effect for a
                ' lookup; a result of Nothing means lookups follow each calling thread's
                ' CurrentUICulture.
                Return resourceCulture
            End Get
            Set
                ' Accepts any CultureInfo, including Nothing, with no checks, and the new value is
                ' used from the next getter call on. Strings already returned keep the text of the
                ' old culture, so code that switches language must read the properties again.
                ' Example: after Culture is set to fr-CA, a read looks for its key in fr-CA
                ' resources, then in fr, then in the neutral resources embedded with this class,
                ' and returns the first match.
                resourceCulture = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each property below reads one entry whose key is a string literal repeating the property
        ''' name. GetString matches the literal, not the property name, and matching is
        ''' case-sensitive because IgnoreCase is left at its default of False. Renaming a property
        ''' without its literal, or changing the case of a letter in either the literal or the .resx
        ''' entry, breaks the link to the stored text.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000001() As String
            Get
                ' GetString walks the fallback chain that starts at resourceCulture and returns
                ' the first value found. When no culture in the chain holds the key it returns
                ' Nothing instead of throwing, so callers get Nothing rather than text; when the
                ' entry exists but holds something other than a string, it throws
                ' InvalidOperationException.
                Return ResourceManager.GetString("LN000000000001", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup as the previous getter but with its own key. Entries never fall back to one
        ''' another, so a key missing in every culture is not filled by a neighbouring key's text.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000002() As String
            Get
                Return ResourceManager.GetString("LN000000000002", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The first read in a given culture loads that culture's resource set into the shared
        ''' manager; later reads of this or any other property in the same culture are served from
        ''' that loaded set and do not load it from the assembly again.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000003() As String
            Get
                Return ResourceManager.GetString("LN000000000003", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Nothing is kept per property in this class; each access calls GetString again, so a
        ''' change to Culture between two reads of this property can yield two different strings.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000004() As String
            Get
                Return ResourceManager.GetString("LN000000000004", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The getter is Shared and ReadOnly, so the text it returns can change only through the
        ''' .resx content or the Culture setting, never through assignment from calling code.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000005() As String
            Get
                Return ResourceManager.GetString("LN000000000005", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Strings in .NET are immutable, so code that receives this value cannot alter what later
        ''' reads of the property return.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000006() As String
            Get
                Return ResourceManager.GetString("LN000000000006", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Worked fallback: with Culture left Nothing and the thread's CurrentUICulture set to
        ''' de-AT, a read here checks de-AT, then de, then the neutral resources. If only the
        ''' neutral resources contain this key, that neutral text comes back.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000007() As String
            Get
                Return ResourceManager.GetString("LN000000000007", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The LN0000000000 keys jump from 07 to 20 here. Only keys that have a property can be
        ''' read through this class by name; any other key can still be read by passing its exact
        ''' text to GetString on the ResourceManager property.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000020() As String
            Get
                Return ResourceManager.GetString("LN000000000020", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Each read costs a lookup through the shared manager; code that needs this text many
        ''' times in one culture can keep the returned string in a local instead of reading the
        ''' property repeatedly.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000021() As String
            Get
                Return ResourceManager.GetString("LN000000000021", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the LN0000000000 keys; the next property's key differs earlier in the text,
        ''' which puts it after this one in ordinal order.
        ''' </summary>
        Friend Shared ReadOnly Property LN000000000022() As String
            Get
                Return ResourceManager.GetString("LN000000000022", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Keys may hold letters as well as digits, as this one does; since matching is
        ''' case-sensitive, the uppercase letters written here must also be uppercase in the .resx
        ''' entry.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000010000EF() As String
            Get
                Return ResourceManager.GetString("LN0000010000EF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Differs from the key above only in its last two characters; the two are separate
        ''' entries, read independently, and neither stands in for the other when missing.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000010000FF() As String
            Get
                Return ResourceManager.GetString("LN0000010000FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The properties appear in ordinal order of their key text, which is why this run of keys
        ''' starting LN00006 follows the LN000001 keys. Searching for a key by that order is the
        ''' quickest way to locate its getter.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600100FF() As String
            Get
                Return ResourceManager.GetString("LN0000600100FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pattern as the key above with 01 in place of 00; each number gets its own entry,
        ''' and reading one never touches the other's text.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600101FF() As String
            Get
                Return ResourceManager.GetString("LN0000600101FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Keys in this run are not consecutive; for instance no property exists between
        ''' LN0000600101FF and LN0000600200FF, so a caller needing such a key has to use GetString
        ''' directly.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600200FF() As String
            Get
                Return ResourceManager.GetString("LN0000600200FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Returns Nothing, not an empty string, when the key is absent from every culture in the
        ''' chain; code that calls String methods on the result without a check fails in that case.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600202FF() As String
            Get
                Return ResourceManager.GetString("LN0000600202FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the fallback chain is rebuilt from resourceCulture on every call,
        ''' so this getter reflects any Culture assignment made just before it runs.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600207FF() As String
            Get
                Return ResourceManager.GetString("LN0000600207FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Three keys share the LN0000600500 start and end in FD, FE and FF. Each is a separate
        ''' entry with no fallback between them, so if the FD entry were absent from every culture
        ''' this getter would return Nothing, not the FF key's text.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600500FD() As String
            Get
                Return ResourceManager.GetString("LN0000600500FD", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Middle key of the FD, FE, FF triple; digits and uppercase letters sort by character
        ''' code, placing FE between FD and FF.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600500FE() As String
            Get
                Return ResourceManager.GetString("LN0000600500FE", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the triple; callers choosing among the three keys at run time must pick the
        ''' property themselves, since the class offers no method that takes a key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600500FF() As String
            Get
                Return ResourceManager.GetString("LN0000600500FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Every getter shares one manager, so if the embedded resources cannot be located at all,
        ''' the first read of any property throws, not only a read of this one.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600600FF() As String
            Get
                Return ResourceManager.GetString("LN0000600600FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the LN00006007 keys, numbered 00 through 03 in the next pair of characters; each
        ''' maps to its own entry.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600700FF() As String
            Get
                Return ResourceManager.GetString("LN0000600700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600701FF() As String
            Get
                Return ResourceManager.GetString("LN0000600701FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; a satellite assembly that lacks this key does not stop the search,
        ''' which simply moves on to the next culture in the chain.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600702FF() As String
            Get
                Return ResourceManager.GetString("LN0000600702FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600703FF() As String
            Get
                Return ResourceManager.GetString("LN0000600703FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the LN00006008 keys, 00 through 06 without a gap. The class has no method taking
        ''' a key, so code that picks among these entries at run time has to branch over the
        ''' properties or pass the key text to GetString itself.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600800FF() As String
            Get
                Return ResourceManager.GetString("LN0000600800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600801FF() As String
            Get
                Return ResourceManager.GetString("LN0000600801FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; with Culture set to a neutral culture such as fr, the chain starts
        ''' at fr and goes straight to the neutral resources embedded with this class.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600802FF() As String
            Get
                Return ResourceManager.GetString("LN0000600802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600803FF() As String
            Get
                Return ResourceManager.GetString("LN0000600803FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Read in the same way as the LN00006008 keys around it; a culture-specific entry
        ''' overrides the neutral text only for cultures whose chain reaches that satellite first.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600804FF() As String
            Get
                Return ResourceManager.GetString("LN0000600804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600805FF() As String
            Get
                Return ResourceManager.GetString("LN0000600805FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the LN00006008 run; the next key changes its sixth character from 8 to A.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600806FF() As String
            Get
                Return ResourceManager.GetString("LN0000600806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Uppercase A sorts after the digits in ordinal order, which places the LN0000600A keys
        ''' after LN00006008 and before LN0000603C.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000600A00FF() As String
            Get
                Return ResourceManager.GetString("LN0000600A00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600A01FF() As String
            Get
                Return ResourceManager.GetString("LN0000600A01FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins three runs, LN0000603C, LN0000603D and LN0000603E, each with 00, 01 and 02 in the
        ''' following pair; the nine keys are all separate entries.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603C00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603C01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C01FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The result depends only on this key and on the culture chosen at call time; no value
        ''' from another getter is consulted.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603C02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C02FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Second of the three runs; it keeps the same 00, 01, 02 numbering as LN0000603C, but its
        ''' entries are stored apart and can hold different text.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603D00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603D01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D01FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; editing the .resx text for this key changes only what this getter
        ''' returns, since no other property reads the same key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603D02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D02FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Third run of the group, again 00 through 02.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603E00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603E01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E01FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the LN0000603E keys; any culture whose resources lack it falls back toward the
        ''' neutral text, and Nothing comes back only when no culture in the chain holds the key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000603E02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E02FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Next in ordinal order after LN0000603E keys, since the sixth and seventh characters rise
        ''' from 3E to 40.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000604000FF() As String
            Get
                Return ResourceManager.GetString("LN0000604000FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Ends in FFFF instead of a two-digit pair followed by FF; like every key here it is
        ''' matched character for character, so no part of it acts as a mask over other keys.
        ''' </summary>
        Friend Shared ReadOnly Property LN00006047FFFF() As String
            Get
                Return ResourceManager.GetString("LN00006047FFFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Shares LN0000605A with the next key; a lookup for one never returns the other's text,
        ''' even when one of them is missing for the current culture.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000605A01FF() As String
            Get
                Return ResourceManager.GetString("LN0000605A01FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The digit pair 01 in the key above sorts before FF, which is why this getter comes
        ''' second.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000605AFFFF() As String
            Get
                Return ResourceManager.GetString("LN0000605AFFFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the keys starting LN0000; the next getter starts a run of keys beginning LN01.
        ''' </summary>
        Friend Shared ReadOnly Property LN0000608000FF() As String
            Get
                Return ResourceManager.GetString("LN0000608000FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the LN01 keys. The first four follow one another with 00, 01, 02 and 03 in the
        ''' pair before FF, and each reads its own entry.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000000FF() As String
            Get
                Return ResourceManager.GetString("LN0100000000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000001FF() As String
            Get
                Return ResourceManager.GetString("LN0100000001FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000002FF() As String
            Get
                Return ResourceManager.GetString("LN0100000002FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; with Culture Nothing and a thread whose CurrentUICulture is the
        ''' invariant culture, the read goes straight to the neutral resources.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000003FF() As String
            Get
                Return ResourceManager.GetString("LN0100000003FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the LN0100000100 and LN0100000200 keys; the numbering again skips, here from 00
        ''' to 02 in the first of these, so only the listed keys have properties.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000100FF() As String
            Get
                Return ResourceManager.GetString("LN0100000100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000102FF() As String
            Get
                Return ResourceManager.GetString("LN0100000102FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; which culture's text comes back is fixed at the moment of the call
        ''' and is not remembered between calls.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000200FF() As String
            Get
                Return ResourceManager.GetString("LN0100000200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000201FF() As String
            Get
                Return ResourceManager.GetString("LN0100000201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000202FF() As String
            Get
                Return ResourceManager.GetString("LN0100000202FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN01000002 key; its 07 pair matches the pair used by LN0000600207FF above, but the
        ''' two keys differ in their earlier characters and are separate entries.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000207FF() As String
            Get
                Return ResourceManager.GetString("LN0100000207FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the manager has already been built by an earlier read by the time
        ''' most code reaches a getter this far down, and this read reuses it.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100000900FF() As String
            Get
                Return ResourceManager.GetString("LN0100000900FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Single key with its own numbering; it shares no entry with the LN0100 keys around it.
        ''' </summary>
        Friend Shared ReadOnly Property LN0100616100FF() As String
            Get
                Return ResourceManager.GetString("LN0100616100FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' First of an FE and FF pair under LN0101090700; the two are independent entries, and a
        ''' missing FE entry is not filled from the FF one.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101090700FE() As String
            Get
                Return ResourceManager.GetString("LN0101090700FE", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' FF member of the pair; FE sorts first because E comes before F.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101090700FF() As String
            Get
                Return ResourceManager.GetString("LN0101090700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins a long run of LN0101 keys that mostly end in 0700FF, differing only in the two
        ''' characters after LN0101; each pair of those characters selects a separate entry.
        ''' </summary>
        Friend Shared ReadOnly Property LN01010B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010C0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010C0700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' LN01010D appears twice, with 0000FF and 0700FF; the two keys are distinct, and this one
        ''' sorts first because 0000 comes before 0700.
        ''' </summary>
        Friend Shared ReadOnly Property LN01010D0000FF() As String
            Get
                Return ResourceManager.GetString("LN01010D0000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010D0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010D0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010E0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010E0700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Another FE and FF pair, this time under LN0101100700; as with the earlier pair, each is
        ''' read on its own.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101100700FE() As String
            Get
                Return ResourceManager.GetString("LN0101100700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101100700FF() As String
            Get
                Return ResourceManager.GetString("LN0101100700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the characters 1D after LN0101 place this key after LN0101100700FF
        ''' in ordinal order.
        ''' </summary>
        Friend Shared ReadOnly Property LN01011D0700FF() As String
            Get
                Return ResourceManager.GetString("LN01011D0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01011F0700FF() As String
            Get
                Return ResourceManager.GetString("LN01011F0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101200700FF() As String
            Get
                Return ResourceManager.GetString("LN0101200700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; a culture that defines only some of these 0700FF keys gets its own
        ''' text for those and the neutral text for the rest, since fallback works key by key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101210700FF() As String
            Get
                Return ResourceManager.GetString("LN0101210700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101240700FF() As String
            Get
                Return ResourceManager.GetString("LN0101240700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101310700FF() As String
            Get
                Return ResourceManager.GetString("LN0101310700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; two reads made one after the other on different threads can return
        ''' different languages when Culture is Nothing and the threads' UI cultures differ.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101330700FF() As String
            Get
                Return ResourceManager.GetString("LN0101330700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101340700FF() As String
            Get
                Return ResourceManager.GetString("LN0101340700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101350700FF() As String
            Get
                Return ResourceManager.GetString("LN0101350700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; because key order is ordinal, 38 here sits before 45 in the next
        ''' getters even though both contain digits only.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101380700FF() As String
            Get
                Return ResourceManager.GetString("LN0101380700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101450700FF() As String
            Get
                Return ResourceManager.GetString("LN0101450700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101470700FF() As String
            Get
                Return ResourceManager.GetString("LN0101470700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; this getter and its neighbours all use the one manager held in
        ''' resourceMan, so none of them can be pointed at a different resource table on its own.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101480700FF() As String
            Get
                Return ResourceManager.GetString("LN0101480700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101490700FF() As String
            Get
                Return ResourceManager.GetString("LN0101490700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01014C0700FF() As String
            Get
                Return ResourceManager.GetString("LN01014C0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01015B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01015B0700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' FE and FF pair under LN0101830700; as with the other such pairs, a missing FE entry
        ''' yields Nothing rather than the FF text.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101830700FE() As String
            Get
                Return ResourceManager.GetString("LN0101830700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101830700FF() As String
            Get
                Return ResourceManager.GetString("LN0101830700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the hex-style letters in the nearby keys AB and BF must stay
        ''' uppercase to match the .resx names.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101970700FF() As String
            Get
                Return ResourceManager.GetString("LN0101970700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101AB0700FF() As String
            Get
                Return ResourceManager.GetString("LN0101AB0700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last of the 0700FF run; the next key replaces two characters with the lowercase letters
        ''' xx.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101BF0700FF() As String
            Get
                Return ResourceManager.GetString("LN0101BF0700FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' From here keys contain the lowercase letters xx. GetString performs no pattern
        ''' substitution, so xx is looked up as those two literal characters, and the .resx entry
        ''' must use the same lowercase letters. Lowercase x sorts after digits and uppercase
        ''' letters, which is why this block follows LN0101BF0700FF.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0201FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; keys in this block differ only in their last four characters, so a
        ''' typo there silently reads a different entry or returns Nothing.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0203FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the 02 run goes 00 through 06 without gaps, and each value has its
        ''' own entry.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0205FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last numbered key of the 02 run; the key after it uses nn in place of the number.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0206FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The letters nn are part of the key text, not a placeholder filled in at run time;
        ''' GetString looks up exactly LN0101xx02nnFF. Lowercase n sorts after the digits, placing
        ''' this key after 0206FF.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx02nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The 06 keys come in pairs ending 65 and FF for each value from 00 to 06; the two members
        ''' of a pair are distinct entries, and the digit 6 sorts before F, so the 65 key of each
        ''' pair comes first.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx060065() As String
            Get
                Return ResourceManager.GetString("LN0101xx060065", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' FF member of the 0600 pair; reading it never returns the 65 member's text, even when
        ''' this entry is missing.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060165() As String
            Get
                Return ResourceManager.GetString("LN0101xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0601FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pairing as above for the value 02; the 65 and FF entries can hold unrelated text
        ''' and are maintained separately in the .resx.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx060265() As String
            Get
                Return ResourceManager.GetString("LN0101xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060365() As String
            Get
                Return ResourceManager.GetString("LN0101xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0603FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pairing for the value 04; a culture may translate one member of a pair and not the
        ''' other, in which case only the untranslated one falls back to neutral text.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx060465() As String
            Get
                Return ResourceManager.GetString("LN0101xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060565() As String
            Get
                Return ResourceManager.GetString("LN0101xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0605FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Pair for the value 06, the last numbered pair of the 06 keys.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx060665() As String
            Get
                Return ResourceManager.GetString("LN0101xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0606FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The literal nn again stands in the key text itself; this 65 key and the FF key after it
        ''' form the last pair of the 06 keys.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0101xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx06nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the 08 run of LN0101xx, with values 00 through 06 and then nn, each ending in FF.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0802FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; the 08 run has no 65 variants, unlike the 06 run above, so only FF
        ''' keys exist for it.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last key of the LN0101xx block; the next getter starts LN0102xx, which repeats the same
        ''' layout.
        ''' </summary>
        Friend Shared ReadOnly Property LN0101xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0102xx with the same 02, 06 and 08 layout as LN0101xx. The keys are separate
        ''' from their LN0101xx counterparts, so adding or editing an entry in one block does not
        ''' change the other.
        ''' </summary>
        Friend Shared ReadOnly Property LN0102xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx02nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same 65 and FF pairing as in LN0101xx, here for LN0102xx and the value 00.
        ''' </summary>
        Friend Shared ReadOnly Property LN0102xx060065() As String
            Get
                Return ResourceManager.GetString("LN0102xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060165() As String
            Get
                Return ResourceManager.GetString("LN0102xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060265() As String
            Get
                Return ResourceManager.GetString("LN0102xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060365() As String
            Get
                Return ResourceManager.GetString("LN0102xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0603FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pairing for LN0102xx and the value 04; the number of entries per block is the same
        ''' as in LN0101xx, eight in the 02 run, sixteen in the 06 run and eight in the 08 run.
        ''' </summary>
        Friend Shared ReadOnly Property LN0102xx060465() As String
            Get
                Return ResourceManager.GetString("LN0102xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060565() As String
            Get
                Return ResourceManager.GetString("LN0102xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060665() As String
            Get
                Return ResourceManager.GetString("LN0102xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0102xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx06nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the 08 run for LN0102xx, again 00 through 06 plus nn.
        ''' </summary>
        Friend Shared ReadOnly Property LN0102xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0102xx key; LN0103xx follows and repeats the layout once more.
        ''' </summary>
        Friend Shared ReadOnly Property LN0102xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0103xx with the same three runs; each key is read independently of the matching
        ''' key in LN0101xx and LN0102xx.
        ''' </summary>
        Friend Shared ReadOnly Property LN0103xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx02nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Start of the LN0103xx 06 pairs; for each value the 65 key precedes the FF key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0103xx060065() As String
            Get
                Return ResourceManager.GetString("LN0103xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060165() As String
            Get
                Return ResourceManager.GetString("LN0103xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060265() As String
            Get
                Return ResourceManager.GetString("LN0103xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060365() As String
            Get
                Return ResourceManager.GetString("LN0103xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0603FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pairing for LN0103xx and the value 04.
        ''' </summary>
        Friend Shared ReadOnly Property LN0103xx060465() As String
            Get
                Return ResourceManager.GetString("LN0103xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060565() As String
            Get
                Return ResourceManager.GetString("LN0103xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060665() As String
            Get
                Return ResourceManager.GetString("LN0103xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0103xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx06nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the 08 run for LN0103xx.
        ''' </summary>
        Friend Shared ReadOnly Property LN0103xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0103xx key; LN0104xx follows as the fourth and last block with all three runs.
        ''' </summary>
        Friend Shared ReadOnly Property LN0103xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0104xx, the last block with the 02, 06 and 08 runs; later blocks keep only the
        ''' 08 run.
        ''' </summary>
        Friend Shared ReadOnly Property LN0104xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx02nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Start of the LN0104xx 06 pairs, read the same way as in the earlier blocks.
        ''' </summary>
        Friend Shared ReadOnly Property LN0104xx060065() As String
            Get
                Return ResourceManager.GetString("LN0104xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060165() As String
            Get
                Return ResourceManager.GetString("LN0104xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060265() As String
            Get
                Return ResourceManager.GetString("LN0104xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060365() As String
            Get
                Return ResourceManager.GetString("LN0104xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0603FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same pairing for LN0104xx and the value 04.
        ''' </summary>
        Friend Shared ReadOnly Property LN0104xx060465() As String
            Get
                Return ResourceManager.GetString("LN0104xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060565() As String
            Get
                Return ResourceManager.GetString("LN0104xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060665() As String
            Get
                Return ResourceManager.GetString("LN0104xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0104xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx06nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins the 08 run for LN0104xx.
        ''' </summary>
        Friend Shared ReadOnly Property LN0104xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0104xx key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0104xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' From LN0105xx on, each block holds only the eight 08 keys, 0800FF through 0806FF plus
        ''' 08nnFF, with no 02 or 06 keys; a key such as LN0105xx0200FF has no property here and can
        ''' only be read through GetString on the ResourceManager property.
        ''' </summary>
        Friend Shared ReadOnly Property LN0105xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0803FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; with Culture set to fr-CA, this key is searched for in fr-CA, then
        ''' fr, then the neutral resources, and the first match is returned.
        ''' </summary>
        Friend Shared ReadOnly Property LN0105xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0105xx key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0105xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0105xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0106xx, another block made only of the eight 08 keys.
        ''' </summary>
        Friend Shared ReadOnly Property LN0106xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0106xx key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0106xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0106xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0107xx, made only of the eight 08 keys like the two blocks before it.
        ''' </summary>
        Friend Shared ReadOnly Property LN0107xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last LN0107xx key.
        ''' </summary>
        Friend Shared ReadOnly Property LN0107xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0107xx08nnFF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Begins LN0108xx, the last block; it too holds only the eight 08 keys.
        ''' </summary>
        Friend Shared ReadOnly Property LN0108xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0803FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Same lookup pattern; like every getter above, it passes the Shared resourceCulture, so a
        ''' Culture assignment made anywhere in the program applies here on the next read.
        ''' </summary>
        Friend Shared ReadOnly Property LN0108xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0806FF", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Last property, and last in ordinal key order; it reads through the same shared manager
        ''' and fallback chain as the rest.
        ''' </summary>
        Friend Shared ReadOnly Property LN0108xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0108xx08nnFF", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
