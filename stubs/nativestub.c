/* STAND-IN, not a Windows DLL: the two Windows entry points the notes program declares
   (user32 SetCursorPos in frmNote, winmm PlaySound in frmMain), so that Mono can call them.
   It moves no cursor and plays no sound. Mapped in the notes program's app.config (dllmap). */
int SetCursorPos(int x, int y) { return 1; }
int PlaySound(const void *name, int hmod, int flags) { return 1; }
int PlaySoundW(const void *name, int hmod, int flags) { return 1; }
