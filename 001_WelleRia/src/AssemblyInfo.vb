' The VB test project checks the engineering formulas that the calculations keep Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("VBTests")>
