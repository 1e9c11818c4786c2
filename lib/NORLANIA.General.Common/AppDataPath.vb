Option Strict On

Imports System.IO
Imports System.Reflection

Namespace NORLANIA.General.Common

    ''' <summary>
    ''' Folders and names of the running program: where it is installed, where per-user data and
    ''' documents of this version go, and the product names.
    ''' </summary>
    Public NotInheritable Class AppDataPath

        Private Sub New()
        End Sub

        ''' <summary>The program's executable assembly (Nothing when hosted, e.g. in a designer).</summary>
        Public Shared ReadOnly Property EntryAssembly As Assembly
            Get
                Return Assembly.GetEntryAssembly()
            End Get
        End Property

        Private Shared ReadOnly Property ProgramAssembly As Assembly
            Get
                Return If(Assembly.GetEntryAssembly(), GetType(AppDataPath).Assembly)
            End Get
        End Property

        ''' <summary>The folder of the program: its data files and this framework library lie beside it.</summary>
        Public Shared ReadOnly Property LocalToProgramFiles As String
            Get
                Return Path.GetDirectoryName(GetType(AppDataPath).Assembly.Location)
            End Get
        End Property

        ''' <summary>Product name without blanks, used in file names and bundle headers.</summary>
        Public Shared ReadOnly Property TechnicalProductName As String
            Get
                Dim lProduct As AssemblyProductAttribute = ProgramAssembly.GetCustomAttribute(Of AssemblyProductAttribute)()
                Dim lName As String = If(lProduct IsNot Nothing AndAlso Not String.IsNullOrEmpty(lProduct.Product), lProduct.Product, ProgramAssembly.GetName().Name)
                Return lName.Replace(" ", String.Empty)
            End Get
        End Property

        ''' <summary>Product name as shown to the user.</summary>
        Public Shared ReadOnly Property ShortVisibleProductName As String
            Get
                Dim lProduct As AssemblyProductAttribute = ProgramAssembly.GetCustomAttribute(Of AssemblyProductAttribute)()
                Return If(lProduct IsNot Nothing AndAlso Not String.IsNullOrEmpty(lProduct.Product), lProduct.Product, ProgramAssembly.GetName().Name)
            End Get
        End Property

        ''' <summary>
        ''' Version of the program as "major.minor" (e.g. "1.0"): the tree editor compares it, read as a
        ''' number, with the version cells of a device-function sheet.
        ''' </summary>
        Public Shared ReadOnly Property Version As String
            Get
                Return PackageVersion
            End Get
        End Property

        ''' <summary>"major.minor" of the program, the version part of the per-user folders.</summary>
        Public Shared ReadOnly Property PackageVersion As String
            Get
                Dim lVersion As Version = ProgramAssembly.GetName().Version
                Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}.{1}", lVersion.Major, lVersion.Minor)
            End Get
        End Property

        Private Shared Function Versioned(ByVal aRoot As String) As String
            Dim lPath As String = Path.Combine(aRoot, TechnicalProductName, PackageVersion)
            Try
                Directory.CreateDirectory(lPath)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Return lPath
        End Function

        ''' <summary>Per-user application data of this program version (created on first use).</summary>
        Public Shared ReadOnly Property VersionedLocalUserApplicationData As String
            Get
                Return Versioned(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData, Environment.SpecialFolderOption.Create))
            End Get
        End Property

        ''' <summary>The user's documents folder of this program version (created on first use).</summary>
        Public Shared ReadOnly Property VersionedUserDocuments As String
            Get
                Dim lRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments, Environment.SpecialFolderOption.Create)
                If String.IsNullOrEmpty(lRoot) Then lRoot = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                Return Versioned(lRoot)
            End Get
        End Property

        ''' <summary>
        ''' Shortens a path so that it fits <paramref name="aWidth"/> pixels in <paramref name="aFont"/>
        ''' (the middle is replaced by "...").
        ''' </summary>
        Public Shared Function GetCompactedString(ByVal aText As String, ByVal aFont As Font, ByVal aWidth As Integer) As String
            If String.IsNullOrEmpty(aText) OrElse aFont Is Nothing Then Return aText
            If TextRenderer.MeasureText(aText, aFont).Width <= aWidth Then Return aText
            Dim lKeep As Integer = aText.Length
            While lKeep > 1
                lKeep -= 1
                Dim lHead As Integer = lKeep \ 2
                Dim lCandidate As String = aText.Substring(0, lHead) & "..." & aText.Substring(aText.Length - (lKeep - lHead))
                If TextRenderer.MeasureText(lCandidate, aFont).Width <= aWidth Then Return lCandidate
            End While
            Return "..."
        End Function
    End Class

End Namespace
