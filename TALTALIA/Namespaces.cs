// Namespaces that the files name in their usings but that hold nothing the part uses.
namespace TALTALIA.GUI
{
}

namespace MSXML2
{
}
