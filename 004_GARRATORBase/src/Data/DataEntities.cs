using System.Data.Linq.Mapping;
using System.Data.Linq;
using Licensing;

namespace GARRATOR.Base.Data
{
}
