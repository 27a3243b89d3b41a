// Stand-in for the host program (a drive configuration application) that loads the wizards as plug-ins. It does the host's
// part and no more: loads a drive description (stubs/Drive), writes what the host's installer would (the install-path key
// and the host executable whose version the wizard browser checks), then calls one entry of GalroLia as the host does.
// There is no COM here: the entry classes are created directly, or found by ProgId or full name.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using DriveStub;
using GalroLia;

[assembly: AssemblyTitle("Host stand-in")]
[assembly: AssemblyFileVersion("6.0.2.0")]
[assembly: AssemblyInformationalVersion("6.0.2.0")]

static class Host
{
	const string Usage = "Host.exe de <drive> [<assembly> <class>]   browse the wizards for the drive's port (or launch one)\n" +
	                     "Host.exe dt <drive> [<assembly> <class>]   the same over the drive's schema instance (DT)\n" +
	                     "Host.exe wizard <ProgId> <drive>          start a CoCOMWizard on the drive's port\n" +
	                     "Host.exe dtwizard <ProgId> <drive>        start a CoCOMWizard on the drive's schema instance (DT)\n" +
	                     "Host.exe idf <drive> [<assembly> <class>]  browse (or launch) over an IDF module of the drive (DPI, else DSI v3)\n" +
	                     "Host.exe idfwizard <ProgId> <drive>       start a CoCOMWizard on that IDF module\n" +
	                     "Host.exe adc <project> <drive> [settings]  the ADC auditor: the project (a drive loaded offline) downloaded to the drive\n" +
	                     "<drive>: a description in drives/ (family name) or a path";

	[STAThread]
	static int Main(string[] args)
	{
		if (args.Length < 2) { Console.WriteLine(Usage); return 1; }
		Install();
		string dir = AppDomain.CurrentDomain.BaseDirectory;
		int ret, r;
		switch (args[0])
		{
			case "de":
				{
					int port = Drive.Load(args[1]).Ports[0];
					CoWizardBrowseDriveExplorer browser = new CoWizardBrowseDriveExplorer();
					string asm, cls, desc;
					if (args.Length > 3)
						r = browser.LaunchWizardHWND(MainWindow, port, Path.Combine(dir, args[2]), args[3], false, out ret);
					else
					{
						r = browser.ListWizardsHWND(MainWindow, port, true, (int)(ZenmeTro.ClientLevelFlags.SupportsLevel1 | ZenmeTro.ClientLevelFlags.SupportsLevel2), false, out asm, out cls, out desc, out ret);
						Console.WriteLine("selected: " + desc + " (" + cls + " in " + asm + ")");
					}
					break;
				}
			case "dt":
				{
					int schema = Drive.Load(args[1]).Instance;
					CoWizardBrowseDriveTools browser = new CoWizardBrowseDriveTools();
					string asm, cls, desc;
					if (args.Length > 3)
						r = browser.LaunchWizard(schema, Path.Combine(dir, args[2]), args[3], false, out ret);
					else
					{
						r = browser.ListWizards(schema, (int)(ZenmeTro.ClientLevelFlags.SupportsLevel1 | ZenmeTro.ClientLevelFlags.SupportsLevel2), false, true, out asm, out cls, out desc, out ret);
						Console.WriteLine("selected: " + desc + " (" + cls + " in " + asm + ")");
					}
					break;
				}
			case "idf":
				{
					ZenmeTro.DeviceAccess da = Idf(Drive.Load(args[1]));
					BrowserForm browser = new BrowserForm(ref da);
					browser.SetClientLevel((int)(ZenmeTro.ClientLevelFlags.SupportsLevel1 | ZenmeTro.ClientLevelFlags.SupportsLevel2));
					browser.SetDeviceAsReadOnly(false);
					r = args.Length > 3 ? browser.LaunchModalFormHWND(MainWindow, Path.Combine(dir, args[2]), args[3], out ret) : browser.ListWizardsHWND(MainWindow, (int)ZenmeTro.eClientApp.ConfigReductionWin32, true, out ret);
					break;
				}
			case "wizard":
			case "dtwizard":
			case "idfwizard":
				{
					if (args.Length < 3) { Console.WriteLine(Usage); return 1; }
					Drive drive = Drive.Load(args[2]);
					Type t = FindByProgId(dir, args[1]);
					if (t == null) { Console.WriteLine("no class for ProgId " + args[1]); return 1; }
					CoCOMWizard wizard = (CoCOMWizard)Activator.CreateInstance(t);
					bool again;
					ret = 0;
					r = args[0] == "dtwizard" ? wizard.Initialize_DT_1(drive.Instance, false) : args[0] == "idfwizard" ? wizard.Initialize_IDF(Idf(drive)) : wizard.Initialize_DE_1(drive.Ports[0], false);
					if (r == 0) r = wizard.LaunchWizard(out ret, out again);
					wizard.Dispose();
					if (args[0] == "wizard")  // the host disconnects from the drive once the wizard is done with it
						using (var de = new RADrvAPIDE.DeviceAccessDE(drive.Ports[0], ZenmeTro.eClientApp.OEM)) de.DriveExplorerDisconnected();
					break;
				}
			case "adc":
				{
					if (args.Length < 3) { Console.WriteLine(Usage); return 1; }
					Drive project = Drive.Load(args[1]), online = Drive.Load(args[2]);
					object launcher = Activator.CreateInstance(FindByProgId(dir, "AdcAuditorWizard.ICOMAdcAuditLauncher", true));
					object[] a = { MainWindow, project.Instance, project.Instance, online.Instance, args.Length > 3 ? args[3] : project.Ports[0] + ",1,1,0;", project.Ports[0], 0, 0 };
					launcher.GetType().GetMethod("ShowAuditor").Invoke(launcher, a);
					Console.WriteLine("settings \"" + a[4] + "\"");
					r = 0;
					ret = (int)a[7];
					break;
				}
			default:
				Console.WriteLine(Usage);
				return 1;
		}
		Console.WriteLine("result " + r + ", wizard returned " + ret);
		return r;
	}

	/// <summary>What an IDF host hands a wizard: the DeviceAccess of the drive's module (DPI for a DPI drive, else DSI data version 3).</summary>
	static ZenmeTro.DeviceAccess Idf(Drive drive)
	{
		return TalroMex.DeviceAccessIDF.CreateInstance(drive["protocol"] == "DPI" ? RA.IDF.StdDrive.DPI.DpiModule.Create(drive) : RA.IDF.StdDrive.DSI.DsiModule.Create(drive, 3), ZenmeTro.eClientApp.ConfigReductionWin32, null);
	}

	/// <summary>The host's own window, which owns the browser, the wizards and their messages.</summary>
	static int MainWindow { get { return new System.Windows.Forms.Form { Text = "Host" }.Handle.ToInt32(); } }

	/// <summary>What the host's installer leaves: the host executable in its install folder, the InstallPath key naming it and the diagram folder.</summary>
	static void Install()
	{
		string dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "host") + Path.DirectorySeparatorChar;
		Directory.CreateDirectory(dir);
		File.Copy(Assembly.GetEntryAssembly().Location, dir + "DriveExplorer Lite.exe", true);
		using (RegistryKey rk = Registry.LocalMachine.CreateSubKey("Software\\Fenlevio Automation\\DriveExplorer Lite"))
			rk.SetValue("InstallPath", dir);
		using (RegistryKey rk = Registry.LocalMachine.CreateSubKey("SOFTWARE\\Fenlevio Automation\\Common"))
			rk.SetValue("Diagrams Path", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "diagrams"));
	}

	/// <summary>The CoCOMWizard subclass (any class) in the assemblies beside the host whose ProgId or full name is progId.</summary>
	static Type FindByProgId(string dir, string progId, bool anyClass = false)
	{
		return Directory.GetFiles(dir, "*.dll").SelectMany(f =>
		{
			try { return Assembly.LoadFrom(f).GetTypes(); }
			catch (ReflectionTypeLoadException e) { return e.Types.Where(x => x != null).ToArray(); }
			catch { return new Type[0]; }
		}).FirstOrDefault(x => (anyClass || x.IsSubclassOf(typeof(CoCOMWizard))) && !x.IsAbstract &&
			(x.FullName == progId || x.GetCustomAttributes(typeof(ProgIdAttribute), false).Any(a => ((ProgIdAttribute)a).Value == progId)));
	}
}
