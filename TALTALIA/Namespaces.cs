// Namespaces that the files name in their usings but that hold nothing the part uses.
// TALTALIA.GUI: the part's own, named by ReqModule.
namespace TALTALIA.GUI
{
}

// MSXML2: the namespace of the interop assembly of Microsoft XML Core Services (MSXML), a COM
// library that ToolBox names in a using ("reference required"); the part reads XML through
// System.Xml and calls nothing of it. No package here provides that interop assembly.
namespace MSXML2
{
}
