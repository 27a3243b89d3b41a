' The tests share the stand-in drives (one drive per port) and the WinForms message loop: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
