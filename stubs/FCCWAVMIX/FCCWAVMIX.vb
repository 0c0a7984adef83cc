' Stand-in for FCCWAVMIX.dll, a component of the Frontier Actor library. It is an empty assembly:
' nothing calls into it, and SELNENEX only checks at start that the file is there
' (Actor_Toolkit.Startup.vb, in the Load handler).
