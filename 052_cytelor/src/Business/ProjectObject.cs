/*
 * A plain data holder for a project with an id, a name and a parent project id.
 */
namespace cytelor.Business
{
    public class ProjectObject
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public int ParentId { get; set; }
    }
}
