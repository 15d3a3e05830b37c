' The screens' tests drive the controls on them, which the designers declare Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DbFileExplorer.Tests")>
