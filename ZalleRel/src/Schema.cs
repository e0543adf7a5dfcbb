namespace ZalleRel
{
  using System;
  using System.Collections.Generic;
  using System.Collections.ObjectModel;
  using System.Diagnostics;
  using System.Xml;
  using System.Xml.Serialization;

  /// <summary>
  /// A named schema with its known versions and the upgrades between them.
  /// </summary>
  public class Schema
  {
    private List<Node> m_Nodes;

    public Schema()
    {
      LatestVersion = new Version();
      Versions = new SchemaVersionCollection();
    }

    public string Name { get; set; }

    public Version LatestVersion { get; set; }

    public SchemaVersionCollection Versions { get; set; }

    /// <summary>
    /// Searches breadth first from destination along edges that lead to the versions it can be
    /// upgraded from, then returns upgrades ordered from source to destination. The list is empty
    /// when source cannot be reached.
    /// </summary>
    public List<SchemaUpgrade> FindUpgradePath(Version destination, Version source)
    {
      // The nodes are rebuilt and reset on every call, so the distances from an earlier search do
      // not carry over.
      GenerateNodes();
      ResetNodes();

      Node currentNode = FindNode(m_Nodes, destination);
      List<Node> priorityQueue = new List<Node>(m_Nodes);

      List<KeyValuePair<Node, Node>> endTable = new List<KeyValuePair<Node, Node>>();

      //  Process the remaining nodes until we either run out of nodes (the path is blocked) or we find
      //  the destination (source is older than any upgrade path.)
      currentNode.Distance = 0;
      while (priorityQueue.Count != 0)
      {
        // Every edge weighs 1, so sorting by distance picks the nearest unvisited node, as
        // Dijkstra's algorithm does.
        priorityQueue.Sort((x, y) => x.Distance.CompareTo(y.Distance));
        currentNode = priorityQueue[0];
        // The search stops on reaching source, or when the nearest remaining node is unreachable.
        if (currentNode.Distance == Int32.MaxValue || currentNode.Version.Version == source)
        {
          // Couldn't reach the node, bad graph. OR couldn't find path for that version.
          break;
        }
        foreach (Node edgeNode in currentNode.Edges)
        {
          int newDist = currentNode.Distance + 1;
          if (newDist < edgeNode.Distance)
          {
            edgeNode.Distance = newDist;
            // Each improved edge is recorded as a pair (closer node, farther node); the latest pair
            // for a node holds its shortest step toward destination.
            endTable.Add(new KeyValuePair<Node, Node>(currentNode, edgeNode));
          }
        }
        currentNode.Visited = true;
        priorityQueue.Remove(currentNode);
      }

      // Source has to have been reached, or no path was found.
      Node sourceNode = FindNode(m_Nodes, source);
      if (endTable.Count == 0 || sourceNode == null || sourceNode.Distance == Int32.MaxValue)
      {
        // Couldn't find the source version, bail.
        return new List<SchemaUpgrade>();
      }

      // Reversed so the latest pair recorded for a node is found first. Walking from source along
      // those pairs gives the steps from source toward destination, e.g. 1 to 2 and then 2 to 3.
      endTable.Reverse();
      List<SchemaUpgrade> upgradePath = new List<SchemaUpgrade>();
      Node current = sourceNode;
      while (current.Distance != 0)
      {
        KeyValuePair<Node, Node> kvp = endTable.Find(p => p.Value == current);
        upgradePath.Add(kvp.Key.Version.Upgrades[current.Version.Version]);
        current = kvp.Key;
      }

      return upgradePath;
    }

    /// <summary>
    /// Generates node map for use determining upgrade paths.
    /// </summary>
    private void GenerateNodes()
    {
      m_Nodes = new List<Node>();
      foreach (SchemaVersion version in Versions)
      {
        // Each version gets a single node even if upgrades have already mentioned it.
        Node current = FindNode(m_Nodes, version.Version);
        if (current == null)
        {
          current = new Node();
          current.Version = version;
          m_Nodes.Add(current);
        }
        foreach (SchemaUpgrade upgrade in version.Upgrades)
        {
          Node source = FindNode(m_Nodes, upgrade.CurrentVersion);
          if (source == null)
          {
            source = new Node();
            // Versions[...] returns null when an upgrade names a version that is not listed, so a
            // version with no upgrades of its own stands in for it.
            source.Version = Versions[upgrade.CurrentVersion] ?? new SchemaVersion { VersionString = upgrade.VersionString, Upgrades = new SchemaUpgradeCollection() };
            m_Nodes.Add(source);
          }
          // An edge points from a version to the version it upgrades from.
          current.Edges.Add(source);
        }
      }
    }

    private void ResetNodes()
    {
      foreach (Node node in m_Nodes)
      {
        node.Visited = false;
        node.Distance = Int32.MaxValue;
      }
    }

    private Node FindNode(List<Node> nodes, Version version)
    {
      return nodes.Find(e => e.Version.Version.Equals(version));
    }

    [DebuggerDisplay("{Version}, Distance = {Distance}, Visited = {Visited}")]
    private class Node
    {
      public SchemaVersion Version { get; set; }
      public Int32 Distance { get; set; }
      public Boolean Visited { get; set; }
      public List<Node> Edges { get; set; }
      public Node()
      {
        Edges = new List<Node>();
      }
    }
  }

  /// <summary>
  /// One version of a schema, with its XML description, content test and the upgrades into it.
  /// </summary>
  [DebuggerDisplay("{Name}, Version = {Version}")]
  public class SchemaVersion
  {
    public string Name { get; set; }

    [DebuggerHidden]
    public string VersionString { get; set; }

    public XmlElement XmlSchema { get; set; }

    public string ContentTest { get; set; }

    [XmlArray("SchemaUpgrades")]
    public SchemaUpgradeCollection Upgrades { get; set; }

    [XmlIgnore]
    public Schema Schema { get; set; }

    [XmlIgnore]
    public Version Version
    {
      get
      {
        // Parsed on every read; a VersionString that is not a valid version throws here.
        return new Version(VersionString);
      }
    }
  }

  /// <summary>
  /// Upgrade into the owning version from CurrentVersion, made of ordered steps.
  /// </summary>
  public class SchemaUpgrade
  {
    [DebuggerHidden]
    public string VersionString { get; set; }

    [XmlArray("UpgradeSteps")]
    [XmlArrayItem("Sql", typeof(Sql))]
    [XmlArrayItem("ChangeJunctionTableFkCol", typeof(ChangeJunctionTableFkCol))]
    public UpgradeStepCollection Steps { get; set; }

    [XmlIgnore]
    public Version CurrentVersion
    {
      get
      {
        return new Version(VersionString);
      }
    }
  }

  public abstract class UpgradeStep
  {
  }

  public class Sql : UpgradeStep
  {
    public string Statement { get; set; }
  }

  public class ChangeJunctionTableFkCol : UpgradeStep
  {
    public string Table1 { get; set; }
    public string Table2 { get; set; }
    public string OldFkCol { get; set; }
    public string NewFkCol { get; set; }
  }

  public class SchemaCollection : Collection<Schema>
  {
    public Schema this[string name]
    {
      get
      {
        Schema result = null;
        foreach (Schema s in this)
        {
          if (s.Name.Equals(name))
          {
            result = s;
            break;
          }
        }
        return result;
      }
    }
  }

  public class SchemaVersionCollection : Collection<SchemaVersion>
  {
    public SchemaVersion this[Version version]
    {
      get
      {
        SchemaVersion result = null;
        foreach (SchemaVersion sv in this)
        {
          if (sv.Version.Equals(version))
          {
            result = sv;
            break;
          }
        }
        return result;
      }
    }

    /// <summary>
    /// Sorts newest first, because the comparison uses &gt; rather than &lt;.
    /// </summary>
    public void InsertionSort()
    {
      for (int i = 1; i < Count; i++)
      {
        SchemaVersion sv = this[i];
        int j = i;

        // Equal versions are not moved, so their order is kept.
        while (j > 0 && sv.Version > this[j - 1].Version)
        {
          this[j] = this[j - 1];
          j = j - 1;
        }

        this[j] = sv;
      }
    }
  }

  public class SchemaUpgradeCollection : Collection<SchemaUpgrade>
  {
    public SchemaUpgrade this[Version version]
    {
      get
      {
        SchemaUpgrade result = null;
        foreach (SchemaUpgrade su in this)
        {
          if (su.CurrentVersion.Equals(version))
          {
            result = su;
            break;
          }
        }
        return result;
      }
    }
  }

  public class UpgradeStepCollection : Collection<UpgradeStep>
  {
  }
}
