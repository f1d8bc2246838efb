' The main window's tests share one process-wide main form (g_main) and one UI: run them one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
