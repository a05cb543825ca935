// Rsvlist (Common/Calendar) imports these namespaces (using Systems.Web.Error; using LogDb;) and uses no type of them.
namespace Systems.Web.Error
{
}

namespace LogDb
{
}
