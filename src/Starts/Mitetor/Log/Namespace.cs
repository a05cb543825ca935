// The pages import this namespace (using Starts.Mitetor.Log); its log classes are added with the pages that call them.
namespace Starts.Mitetor.Log
{
}
