// Seven entities import this namespace; the base class they derive from, BaseAudit, is declared in GalraNo.DomainModel.
namespace GalraNo.DomainModel.BaseClasses
{
}
