Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms
Imports spider4

' Every form the program opens builds with its resources (under Xvfb).
<Collection("spider4")>
Public Class FormsTests

    ''' <summary>
    ''' xUnit wants each theory case as an object array, so every form type is wrapped in a
    ''' one-element array; adding a type here adds a case.
    ''' </summary>
    Public Shared ReadOnly Property FormsWithResources As IEnumerable(Of Object())
        Get
            Return {GetType(Form1), GetType(Wizard), GetType(IncrWiz), GetType(ExportReport), GetType(CreateUpdates),
                    GetType(FPEditor), GetType(DoScanDialog), GetType(Preferences), GetType(Scheduler), GetType(StatsForm)}.
                    Select(Function(t) New Object() {t})
        End Get
    End Property

    <Theory>
    <MemberData(NameOf(FormsWithResources))>
    Public Sub FormBuildsWithItsOwnResources(formType As Type)
        ' With createIfNotExists True and tryParents False, GetResourceSet returns Nothing unless
        ' the form has its own invariant-culture resources, so a form relying only on fallback
        ' resources fails here.
        Dim rs = New ComponentResourceManager(formType).GetResourceSet(CultureInfo.InvariantCulture, True, False)
        Assert.NotNull(rs)
        ' Building the form runs its designer code, which loads those resources; Using disposes it
        ' before the next case.
        Using f As Form = CType(Activator.CreateInstance(formType), Form)
            Assert.NotEqual(String.Empty, f.Name)
        End Using
    End Sub

    <Fact>
    Public Sub MissingFormsBuildFromTheirCallersArguments()
        Dim table As New Hashtable
        table("txt") = "1"
        ' These forms need constructor arguments, so each is built with values of the kind its
        ' callers pass; building them is the check, and the loop only disposes them.
        Dim forms As Form() = {New SplashScreen1(), New SplashScreen1(True), New InitialPrompt(), New ChangePassword(),
                               New FPAddPath(""), New FPEditPath(), New PopUpViewCheckDialog(New ArrayList, "m", "t"),
                               New Form6(table, New Hashtable, False), New Form8(New Hashtable, New Hashtable),
                               New BloomFilterOptions("p", BloomFilterOpt.getBlankBloomOpts, True, "(\d+)")}
        For Each f As Form In forms
            f.Dispose()
        Next
        Assert.NotNull(spider4.My.Resources.Spider)
        Assert.Equal(16, spider4.My.Resources.IV.Length)
    End Sub

End Class
