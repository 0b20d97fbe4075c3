Stand-in for rsc08.ec, an encoded resource file of the installed program. It holds no decoded content.
