' The program's assembly version, as a Visual Basic project starts with; frmSOBRE shows it.
<Assembly: Global.System.Reflection.AssemblyVersion("1.0.0.0")>
