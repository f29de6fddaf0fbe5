' The test project drives the forms and their controls as the program itself does.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
