using FEAPI.Common;

namespace FEAPI
{
}
