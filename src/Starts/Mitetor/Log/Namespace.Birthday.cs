// The birthday pages (Hotel/Birthday) import these namespaces (using Starts.Mitetor.Common.Admin,
// Starts.Mitetor.Common.Base, Starts.Mitetor.Log.User, Starts.Mitetor.Data) and use no type of them.
namespace Starts.Mitetor.Common.Admin
{
}

namespace Starts.Mitetor.Common.Base
{
}

namespace Starts.Mitetor.Log.User
{
}

namespace Starts.Mitetor.Data
{
}
