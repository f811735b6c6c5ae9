' Stand-in (see README.md): the types of this project replace an outside library that no registry here serves.
