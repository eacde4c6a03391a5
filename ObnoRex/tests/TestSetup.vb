' The tests share the program's global state (moduleGLOBAL) and one display, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
