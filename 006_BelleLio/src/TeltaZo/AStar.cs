/*
 * Finds node-index paths over an undirected weighted graph with an A*-style search, where each
 * link joins two node indices with a distance and each node estimates its distance to a target.
 * The first constructor stores one start-to-end path. The second chains three searches, i1 to i2,
 * i2 to i3 and i3 back to i1, and joins them into a loop; the second and third searches run over
 * copies of the links with the previous leg's internal links removed. FindPath keeps per-node
 * costs and parents in NodeInfo records alongside an open and a closed list, then rebuilds the
 * route by following parents back from the end node. bestPath stays null when any search fails.
 */
using System;
using System.Collections.Generic;
/// <summary>
/// https://rosettacode.org/wiki/A*_search_algorithm#C.23
/// </summary>
namespace TeltaZo
{
    public class AStar
    {
        List<int> f_bestPath;

        public AStar(List<INode> vNode,
                     List<ILink> vLink,
                     int iStart,
                     int iEnd)
        {
            f_bestPath = FindPath(vNode, vLink, iStart, iEnd);
        }

        public AStar(List<INode> vNode,
                     List<ILink> vLink,
                     int i1,
                     int i2,
                     int i3)
        {
            // Each leg works on its own copy of the links, so the caller's list is never altered
            // by the removals.
            int i, l;
            List<ILink> vLink1 = new List<ILink>(vLink);
            List<int> path1 = FindPath(vNode, vLink1, i1, i2);
            // A first leg shorter than two nodes, e.g. when i1 equals i2, aborts and leaves
            // bestPath null.
            if (path1 == null || path1.Count < 2)
                return;
            List<int> path3, path4;
            // Drops every link whose two ends both lie on the first leg, so the second leg cannot
            // reuse them; walking backwards keeps RemoveAt from shifting entries not yet visited.
            for (int k = vLink1.Count - 1;k >= 0;k--)
            {
                ILink r = vLink1[k];
                if (!path1.Contains(r.iNode1))
                    continue;
                if (path1.Contains(r.iNode2))
                    vLink1.RemoveAt(k);
            }
            path3 = FindPath(vNode, vLink1, i2, i3);
            if (path3 == null)
                return;
            if (path3.Count == 0)
                return;
            // Starts again from the full link list, so the return leg excludes only links lying
            // wholly on the second leg.
            vLink1 = new List<ILink>(vLink);
            for (l = vLink1.Count - 1;l >= 0;l--)
            {
                ILink r = vLink1[l];
                if (!path3.Contains(r.iNode1))
                    continue;
                if (path3.Contains(r.iNode2))
                    vLink1.RemoveAt(l);
            }
            path4 = FindPath(vNode, vLink1, i3, i1);
            if (path4 == null || path4.Count == 0)
                return;
            // Joins the legs without repeating shared ends: path1 [0,4,2], path3 [2,5,3] and path4
            // [3,6,0] give [0,4,2,5,3,6], with the closing return to i1 left implicit.
            f_bestPath = new List<int>();
            for (i = 0;i < path1.Count;i++)
                f_bestPath.Add(path1[i]);
            for (i = 1;i < path3.Count;i++)
                f_bestPath.Add(path3[i]);
            for (i = 1;i < path4.Count - 1;i++)
                f_bestPath.Add(path4[i]);
        }

        public interface INode
        {
            double HeuristicDistance(INode target);
        }


        /// <summary>
        /// Links are followed from either endpoint, and their indices are positions in the node
        /// list passed to FindPath.
        /// </summary>
        public interface ILink
        {
            int iNode1 { get; }
            int iNode2 { get; }
            double distance { get; }
        }

        private List<int> FindPath(List<INode> nodes, List<ILink> links, int start, int end)
        {
            double cost;
            return FindPath(nodes, links, start, end, out cost);
        }

        /// <summary>
        /// Returns node indices from start to end inclusive, or null when the open list empties
        /// first; cost receives the end node's g cost, or 0 when no path is found.
        /// </summary>
        private List<int> FindPath(List<INode> nodes, List<ILink> links, int start, int end, out double cost)
        {
            int i, i2, i3;
            List<NodeInfo> infos = new List<NodeInfo>();
            List<int> iOpen = new List<int>();
            List<int> iClosed = new List<int>();
            for (i = 0;i < nodes.Count;i++)
                infos.Add(new NodeInfo { parent = -1,
                                         index = i,
                                         t_fcost = 0.0,
                                         t_gcost = 0.0,
                                         t_hcost = nodes[i].HeuristicDistance(nodes[end]) });
            // The loop stops once end is the last open entry; if start equals end it never runs,
            // and the result is [start] with cost 0.
            iOpen.Add(start);
            while (iOpen.Count > 0 && iOpen[iOpen.Count - 1] != end)
            {
                int ic = -1;
                NodeInfo current;
                double fMin = 0;
                // Picks the open entry with the lowest f cost, keeping the first one on ties: f
                // costs [3,1,1] select position 1.
                for (i = 0;i < iOpen.Count;i++)
                {
                    double f2 = infos[iOpen[i]].t_fcost;
                    if (ic >= 0 && f2 >= fMin)
                        continue;
                    fMin = f2;
                    ic = i;
                }
                int iCurrent = iOpen[ic];
                iOpen.RemoveAt(ic);
                current = infos[iCurrent];
                for (i = 0;i < links.Count;i++)
                {
                    ILink li = links[i];
                    // Gives the neighbour across the link in either direction, or -1 when the link
                    // does not touch the current node.
                    int f = li.iNode1 == iCurrent ? li.iNode2 : (li.iNode2 == iCurrent ? li.iNode1 : -1);
                    if (f >= 0)
                    {
                        if (f != current.parent)
                        {
                            NodeInfo ac = infos[f];
                            // g is the cost so far plus the link length, and f adds the heuristic:
                            // g 2, distance 3 and h 4 give g 5 and f 9.
                            double f3 = current.t_gcost + li.distance,
                                   f7 = f3 + ac.t_hcost;
                            // Reaching the end node records it, appends it last to the open list
                            // and leaves the link scan, which ends the outer loop at its next
                            // check; the end is taken as first reached, without weighing other
                            // routes to it.
                            if (f == end)
                            {
                                ac.parent = iCurrent;
                                ac.t_gcost = f3;
                                ac.t_fcost = f7;
                                iOpen.Add(f);
                                break;
                            }
                            i2 = iOpen.IndexOf(f);
                            // A node already open with an f no larger than the new one is left
                            // alone; otherwise a closed node is reopened only when the new f is
                            // smaller, and a node in neither list is always taken.
                            if (i2 < 0 || !(ac.t_fcost <= f7))
                            {
                                i3 = iClosed.IndexOf(f);
                                if (i3 < 0 || !(ac.t_fcost <= f7))
                                {
                                    if (i2 >= 0)
                                        iOpen.RemoveAt(i2);
                                    if (i3 >= 0)
                                        iClosed.RemoveAt(i3);
                                    // NodeInfo is a class, so ac refers to the record inside infos
                                    // and these writes update it in place.
                                    ac.parent = iCurrent;
                                    ac.t_gcost = f3;
                                    ac.t_fcost = f7;
                                    iOpen.Add(f);
                                }
                            }
                        }
                    }
                }
                iClosed.Add(iCurrent);
            }
            cost = 0;
            // Any remaining open entry here has the end node last, because the loop exits only
            // with end last or with the list empty.
            if (iOpen.Count > 0)
            {
                cost = infos[iOpen[iOpen.Count - 1]].t_gcost;
                int iNode = iOpen[iOpen.Count - 1];
                List<int> path = new List<int>();
                // Follows parents back to the start, whose parent is -1; the Contains check stops
                // the walk if parents ever form a cycle.
                while (iNode >= 0 && !path.Contains(iNode))
                {
                    path.Insert(0, iNode);
                    iNode = infos[iNode].parent;
                }
                return path;
            }
            return null;
        }

        /// <summary>
        /// Per-node search state: parent index (-1 for none), g cost from start, heuristic h
        /// towards the end, and f = g + h.
        /// </summary>
        private class NodeInfo
        {
            public int parent;
            public int index;
            public double t_gcost;
            public double t_fcost;
            public double t_hcost;
        }

        public List<int> bestPath
        {
            get
            {
                return f_bestPath;
            }
        }
    }
}
