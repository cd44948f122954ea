' The tests answer VelteTro's dialogs (Friend forms) as the commands open them.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SelriNex.Tests")>
