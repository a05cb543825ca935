// The pages import this namespace (using Starts.Mitetor.TravelCommon.Common) but use none of its types.
namespace Starts.Mitetor.TravelCommon.Common
{
}
