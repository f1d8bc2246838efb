' The forms share frmMain.this and g_main: the test classes run one after another.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
