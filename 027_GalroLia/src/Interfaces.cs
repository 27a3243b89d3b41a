/*
 * Declares the contracts between the host and the wizard code. ICOMWizard is what the host drives
 * on one wizard object, and ICOMCompatibleWizard is the form that object shows. The two browse
 * interfaces list and launch wizards, one by port and the other by schema instance. Every call
 * returns an int status, with its results passed back through out parameters. The numbers of ERROR
 * and UIMessageSel are part of the contract, because those values cross the interfaces as plain
 * ints.
 */
using System;
using System.Windows.Forms;

namespace GalroLia {
	/// <summary>What the host calls on a CoCOMWizard.</summary>
	public interface ICOMWizard {
		int Initialize_DT_1(int nSchemaInstanceNumber, bool bDeviceIsReadOnly);
		/// <summary>
		/// Each _2 variant takes the same arguments as its _1 twin, with a display schema instance
		/// number added in second place.
		/// </summary>
		int Initialize_DT_2(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, bool bDeviceIsReadOnly);
		int Initialize_AOP_1(int nSchemaInstanceNumber, bool bDeviceIsReadOnly);
		int Initialize_AOP_2(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, bool bDeviceIsReadOnly);
		int Initialize_DE_1(int nPortNumber, bool bDeviceIsReadOnly);
		/// <summary>
		/// Unlike the other Initialize methods, this one receives a ZenmeTro.DeviceAccess object
		/// instead of a number.
		/// </summary>
		int Initialize_IDF(ZenmeTro.DeviceAccess de);
		int LaunchWizard(out int nWizardReturn, out bool bWizardCanLaunchAgain);
		/// <summary>
		/// The parent window arrives as an int handle, not as an IWin32Window.
		/// </summary>
		int LaunchWizardModeless(int nParentHwnd);
		int SetWizardLCID(int nLCID);
		/// <summary>
		/// This returns int, so it is not IDisposable.Dispose. A class implementing both interfaces
		/// must implement at least one of them explicitly, because C# cannot overload on return
		/// type alone.
		/// </summary>
		int Dispose();
	}

	/// <summary>The wizard form a CoCOMWizard creates and shows.</summary>
	public interface ICOMCompatibleWizard {
		/// <summary>
		/// These three members match the signatures of System.Windows.Forms.Form. A Form subclass
		/// therefore satisfies them through its inherited methods and only has to add
		/// WizardCanLaunch.
		/// </summary>
		DialogResult ShowDialog();
		DialogResult ShowDialog(IWin32Window owner);
		void Show(IWin32Window owner);
		bool WizardCanLaunch { get; }
	}

	/// <summary>Browse and launch by DriveExplorer port.</summary>
	public interface IWizardBrowseDriveExplorer {
		/// <summary>
		/// The parameter order differs from IWizardBrowseDriveTools.ListWizards. Here the launch
		/// flag comes before the client level and the read-only flag, while there it comes after
		/// them, so argument lists cannot be copied between the two interfaces.
		/// </summary>
		int ListWizards(int nPortNumber, bool bLaunchIfSelected, int nClientLevel, bool bDeviceIsReadOnly, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		/// <summary>
		/// Each HWND method takes the same arguments as its plain twin, with a window handle
		/// inserted first.
		/// </summary>
		int ListWizardsHWND(int hwnd, int nPortNumber, bool bLaunchIfSelected, int nClientLevel, bool bDeviceIsReadOnly, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int LaunchWizard(int nPortNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int LaunchWizardHWND(int hwnd, int nPortNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int GetListOfWizards(int nPortNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, out string strEncodedListOfWizards);
		int LoadWizardDLLs();
		int SetWizardLCID(int nLCID);
	}

	/// <summary>Browse and launch by DriveTools schema.</summary>
	public interface IWizardBrowseDriveTools {
		int ListWizards(int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int ListWizardsHWND(int hwnd, int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int LaunchWizard(int nSchemaInstanceNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int LaunchWizardHWND(int hwnd, int nSchemaInstanceNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int GetListOfWizards(int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, out string strEncodedListOfWizards);
		int LoadWizardDLLs();
		/// <summary>
		/// The Lgx methods repeat the signatures of ListWizards, ListWizardsHWND, LaunchWizard,
		/// LaunchWizardHWND and GetListOfWizards exactly.
		/// </summary>
		int LgxListWizards(int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int LgxListWizardsHWND(int hwnd, int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int LgxLaunchWizard(int nSchemaInstanceNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int LgxLaunchWizardHWND(int hwnd, int nSchemaInstanceNumber, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int LgxGetListOfWizards(int nSchemaInstanceNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, out string strEncodedListOfWizards);
		int SetWizardLCID(int nLCID);
		/// <summary>
		/// The Lang methods add a display schema instance number right after the schema instance
		/// number, plus a client application number. ListWizardsLang places the client application
		/// number after the client install level, and LaunchWizardLang places it before the
		/// assembly name.
		/// </summary>
		int ListWizardsLang(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, int nClientInstallLevel, int nClientApp, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int ListWizardsLangHWND(int hwnd, int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, int nClientInstallLevel, int nClientApp, bool bDeviceIsReadOnly, bool bLaunchIfSelected, out string strSelectedAssembly, out string strSelectedClass, out string strSelectedDescription, out int nWizardReturn);
		int LaunchWizardLang(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, int nClientApp, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
		int LaunchWizardLangHWND(int hwnd, int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber, int nClientApp, string strAssembly, string strClass, bool bDeviceIsReadOnly, out int nWizardReturn);
	}

	/// <summary>Return codes of the browse classes; the DE class uses the same numbers as plain ints.</summary>
	public enum ERROR {
		/// <summary>
		/// Success is 0 and each failure is a distinct negative number from -1 to -10. A caller can
		/// therefore test a result with &lt; 0 before working out which code it is.
		/// </summary>
		NONE = 0,
		ERROR_BROWSE_CREATE_SCHEMA = -1,
		ERROR_BROWSE_CREATE_BF = -2,
		ERROR_BROWSE_LIST_WIZARDS = -3,
		ERROR_BROWSE_EXCEPTION_GENERIC = -4,
		ERROR_NOT_IMPLEMENTED = -5,
		ERROR_BROWSE_SETRO = -6,
		ERROR_BROWSE_NULL_DA = -7,
		ERROR_BROWSE_NULL_DA_FOR_WIZARD = -8,
		ERROR_BROWSE_NULL_CAST_TO_DA = -9,
		ERROR_BROWSE_NULL_BF = -10
	}

	/// <summary>What the user did in the browser, handed back as nWizardReturn.</summary>
	public enum UIMessageSel {
		/// <summary>
		/// There are no explicit values, so the members count from NOSELECTION = 0 to
		/// CONVERTEDSELECTONLYNOSUBDEVICE = 7, with ERROR = 5. Inserting or reordering a member
		/// shifts the ints already handed back as nWizardReturn.
		/// </summary>
		NOSELECTION,
		NOCONVERT,
		SELECTIONONLY,
		CONVERTED,
		CONVERTANDCONFIGURE,
		ERROR,
		SELECTONLYNOSUBDEVICE,
		CONVERTEDSELECTONLYNOSUBDEVICE
	}

	/// <summary>
	/// The members number from Success = 0 to InvalidCertificate = 5, so any value other than 0
	/// names a failure kind.
	/// </summary>
	public enum AuthenticationResult {
		Success,
		NoSignature,
		InvalidSignature,
		FileModifiedSinceSigning,
		NotTimeValid,
		InvalidCertificate
	}
}
