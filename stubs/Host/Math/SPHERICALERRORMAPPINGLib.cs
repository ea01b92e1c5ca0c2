// Host stand-in: the point interfaces of the host's spherical error-mapping library, as 014's
// copy declares them. They carry the same GUIDs as pwiCOMGeometry's, i.e. they are the same COM
// interfaces, so here they extend those and the math library's classes implement both.
using System.Runtime.InteropServices;

namespace SPHERICALERRORMAPPINGLib
{
    [ComImport, Guid("9A9022C4-FE56-11D3-A054-0060B057490A")]
    public interface ICMMPoint : pwiCOMGeometry.ICMMPoint { }

    [ComImport, Guid("9A9022C5-FE56-11D3-A054-0060B057490A")]
    public interface ICMMPoints : pwiCOMGeometry.ICMMPoints { }

    [ComImport, Guid("1609CF86-4A50-11D2-8410-C0FD0D000000")]
    public interface IPoint3D : pwiCOMGeometry.IPoint3D { }

    [ComImport, Guid("1609CF87-4A50-11D2-8410-C0FD0D000000")]
    public interface IUnitVector3D : pwiCOMGeometry.IUnitVector3D { }
}
