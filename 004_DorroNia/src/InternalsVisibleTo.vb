' The main client (017) opens the pop-up window and calls the message loop and clock modules of this part.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CydeTec")>
