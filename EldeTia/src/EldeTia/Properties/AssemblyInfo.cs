using System.Reflection;

// Form1 finds the DVR's files by putting "SYRITRA Vision DVR" in place of this product name in
// Application.UserAppDataPath.
[assembly: AssemblyTitle("SYRITRA Drive Creator")]
[assembly: AssemblyProduct("SYRITRA Drive Creator")]
[assembly: AssemblyVersion("1.0.0.0")]
