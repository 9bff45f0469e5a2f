using Licensing;

namespace GARRATOR.Base
{
}
