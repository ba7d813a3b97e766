// Stand-in for the registry of a Windows host (run with Mono's csharp by test.sh and .ci/run):
// seeds the keys every Windows host has and the program opens, in Mono's file-backed registry.
using Microsoft.Win32;
Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Control").Close();
var usbstor = Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Services\USBSTOR");
if (usbstor.GetValue("Start") == null) usbstor.SetValue("Start", 3, RegistryValueKind.DWord);
usbstor.Close();
