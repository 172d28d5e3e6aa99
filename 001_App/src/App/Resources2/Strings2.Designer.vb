Option Explicit On


Namespace App.Resources2
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")> _
Partial Friend Class Strings2

	Private Shared resourceMan As Global.System.Resources.ResourceManager

	Private Shared resourceCulture As Global.System.Globalization.CultureInfo

	Friend Sub New()
		VoiceData.Initializer.Initialize()
	End Sub

	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
	Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
		Get
			If Object.ReferenceEquals(resourceMan, Nothing) Then
				Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(ResourceStrings.StringLookup.EGVhfeBke9(51412), GetType(Strings2).Assembly)
				resourceMan = temp
			End If
			Return resourceMan
		End Get
	End Property

	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
	Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
		Get
			Return resourceCulture
		End Get
		Set
			resourceCulture = Value
		End Set
	End Property

	Friend Shared ReadOnly Property Message001() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51430), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message002() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51494), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message003() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51552), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message004() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51614), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message005() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51692), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message006() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51748), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message007() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51822), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message008() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51902), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message009() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51946), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message010() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(51978), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message011() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52018), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message012() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52056), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message013() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52088), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message014() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52136), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message015() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52168), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message016() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52214), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message017() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52296), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message018() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52386), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message019() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52472), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message020() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52564), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message021() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52622), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message022() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52676), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message023() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52734), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message024() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52792), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message025() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52840), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message026() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52888), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message027() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52940), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message028() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(52984), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message029() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53032), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message030() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53080), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message031() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53126), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message032() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53180), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message033() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53228), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message034() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53260), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message035() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53322), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message036() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53370), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message037() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53430), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message038() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53468), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message039() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53536), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message040() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53608), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message041() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53674), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message042() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53744), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message043() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53828), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message044() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53916), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message045() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(53998), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message046() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54084), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message047() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54156), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message048() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54232), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message049() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54312), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message050() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54382), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message051() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54442), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message052() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54516), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message053() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54594), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message054() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54662), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message055() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54740), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message056() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54804), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message057() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54886), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message058() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(54974), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message059() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55068), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message060() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55162), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message061() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55238), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message062() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55344), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message063() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55454), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message064() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55554), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message065() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55644), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message066() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55748), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message067() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55856), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message068() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(55954), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message069() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56062), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message070() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56156), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message071() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56268), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message072() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56386), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message073() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56510), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message074() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56634), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message075() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56740), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message076() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56788), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message077() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56832), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message078() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56890), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message079() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56936), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message080() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(56996), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message081() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57040), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message082() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57084), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message083() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57122), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message084() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57170), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message085() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57218), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message086() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57264), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message087() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57326), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message088() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57380), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message089() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57434), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message090() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57486), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message091() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57534), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message092() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57564), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message093() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57586), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message094() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57650), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message095() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57718), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message096() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57744), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message097() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57782), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message098() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57824), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message099() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57864), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message100() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57904), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message101() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57946), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message102() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(57994), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message103() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58036), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message104() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58064), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message105() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58116), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message106() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58160), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message107() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58202), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message108() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58252), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message109() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58314), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message110() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58368), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message111() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58428), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message112() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58492), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message113() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58556), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message114() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58614), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message115() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58666), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message116() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58740), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message117() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58804), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message118() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58856), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message119() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58922), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message120() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(58980), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message121() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59026), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message122() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59070), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message123() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59124), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message124() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59180), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message125() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59234), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message126() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59272), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message127() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59322), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message128() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59382), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message129() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59432), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message130() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59486), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message131() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59528), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message132() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59564), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message133() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59614), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message134() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59672), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message135() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59720), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message136() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59766), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message137() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59820), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message138() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59888), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message139() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(59944), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message140() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60010), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message141() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60062), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message142() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60110), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message143() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60164), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message144() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60222), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message145() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60286), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message146() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60328), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message147() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60370), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message148() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60408), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message149() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60464), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message150() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60508), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message151() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60566), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message152() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60616), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message153() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60650), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message154() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60692), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message155() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60738), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message156() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60790), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message157() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60836), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message158() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60870), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message159() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60926), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message160() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(60980), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message161() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61024), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message162() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61076), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message163() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61148), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message164() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61192), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message165() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61236), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message166() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61284), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message167() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61336), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message168() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61402), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message169() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61446), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message170() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61492), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message171() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61538), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message172() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61596), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message173() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61660), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message174() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61714), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message175() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61766), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message176() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61818), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message177() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61866), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message178() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61918), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message179() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(61968), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message180() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62018), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message181() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62060), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message182() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62104), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message183() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62158), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message184() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62194), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message185() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62232), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message186() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62288), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message187() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62336), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message188() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62392), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message189() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62432), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message190() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62478), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message191() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62522), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message192() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62568), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message193() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62620), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message194() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62662), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message195() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62716), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message196() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62804), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message197() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62852), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message198() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62904), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message199() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(62958), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message200() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63010), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message201() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63054), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message202() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63120), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message203() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63172), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message204() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63228), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message205() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63264), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message206() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63302), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message207() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63340), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message208() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63370), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message209() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63400), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message210() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63436), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message211() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63468), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message212() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63516), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message213() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63566), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message214() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63620), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message215() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63678), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message216() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63724), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message217() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63768), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message218() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63812), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message219() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63852), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message220() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63878), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message221() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63912), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message222() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(63972), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message223() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64040), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message224() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64102), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message225() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64154), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message226() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64192), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message227() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64240), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message228() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64282), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message229() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64320), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message230() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64362), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message231() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64398), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message232() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64440), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message233() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64480), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message234() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64528), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message235() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64572), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message236() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64622), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message237() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64674), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message238() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64728), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message239() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64776), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message240() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64818), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message241() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64862), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message242() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64904), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message243() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64954), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message244() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(64998), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message245() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65042), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message246() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65080), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message247() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65122), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message248() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65148), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message249() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65202), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message250() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65268), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message251() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65318), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message252() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65380), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message253() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65426), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message254() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65478), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message255() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65516), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message256() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65552), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message257() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65586), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message258() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65646), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message259() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65690), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message260() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65734), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message261() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65794), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message262() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65854), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message263() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65898), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message264() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(65958), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message265() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66002), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message266() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66058), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message267() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66098), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message268() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66140), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message269() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66194), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message270() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66232), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message271() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66272), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message272() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66336), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message273() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66384), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message274() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66422), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message275() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66452), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message276() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66500), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message277() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66546), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message278() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66600), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message279() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66662), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message280() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66712), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message281() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66752), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message282() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66794), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message283() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66836), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message284() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66872), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message285() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66908), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message286() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(66956), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message287() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67014), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message288() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67036), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message289() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67080), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message290() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67114), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message291() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67144), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message292() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67186), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message293() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67230), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message294() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67266), Strings2.resourceCulture)
		End Get
	End Property

	Friend Shared ReadOnly Property Message295() As String
		Get
			Return Strings2.ResourceManager.GetString(ResourceStrings.StringLookup.EGVhfeBke9(67298), Strings2.resourceCulture)
		End Get
	End Property

End Class
End Namespace
