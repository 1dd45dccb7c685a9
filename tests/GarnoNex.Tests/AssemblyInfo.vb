' WinForms on Mono is not thread-safe (its text layout shares caches), so the forms are tested one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
