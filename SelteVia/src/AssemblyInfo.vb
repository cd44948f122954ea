' VelteTro's registration dialog asks the licence check (Common_Functions.LicenseLevel) what it answers.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("VelteTro")>
