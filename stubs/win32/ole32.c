/* Stand-in for Windows' ole32.dll: no COM libraries are loaded, so there is nothing to free. */
void CoFreeUnusedLibraries(void) {}
void CoFreeAllLibraries(void) {}
