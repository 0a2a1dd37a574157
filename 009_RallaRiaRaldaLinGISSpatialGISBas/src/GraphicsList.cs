/*
 * Holds the ordered JDFigure objects drawn over the map, their selection flags, and a registry of
 * the distinct rate-and-color pairs those figures carry as attributes. Index 0 is the front: Add,
 * Clone and AddCenterPivot insert there, Draw paints from the last index down so index 0 ends on
 * top, and the reorder methods shift entries toward either end. Rates sit under the key held in
 * AttributeName and colors under the FillColor key. ShowPropertiesDialog classifies a requested
 * pair with FindPropertyEntry before ApplyProperties writes it to the selected figures, and
 * DeleteSelection and ApplyProperties then raise FigurePropertiesChanged with the pair list.
 */
using System;
using System.Collections.Generic;
using RallaRia.Geometry;
using System.Drawing;
using LorlaRel.NDK;
using System.Globalization;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.CompilerServices;
using RallaRia.GISGeneral;
using System.Reflection;
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    [Serializable]
    public class GraphicsList : IGraphicsList
    {
        #region Data Members
        /// <summary>
        /// Attribute key under which each figure stores its fill color as a boxed
        /// System.Drawing.Color; the FillColor property returns this same key.
        /// </summary>
        private const string _fillColor = "FillColor";
        /// <summary>
        /// Backing delegate for FigurePropertiesChanged; DeleteSelection and ApplyProperties invoke
        /// it with this list and the current _usedProperties.
        /// </summary>
        private FigurePropertiesChangedHandler h;
        // List of all graphics objects on the map.
        List<JDFigure> _graphicsList;
        // Selected figure in graphics class
        JDFigure _selectedObject;
        #endregion

        #region Events
        /// <summary>
        /// The accessors are marked Synchronized, so add and remove lock on this instance and
        /// concurrent subscriptions cannot overwrite each other's combined delegate.
        /// </summary>
        public event FigurePropertiesChangedHandler FigurePropertiesChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                h += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                h -= value;
            }
        }
        #endregion
        #region Private Filed
        /// <summary>
        /// Scratch storage for SelectedFigureIndex; -1 means no figure is selected.
        /// </summary>
        private int _selectedFigureIndex = -1;
        /// <summary>
        /// Attribute key of each figure's numeric rate; every rate read and write in this class
        /// goes through it.
        /// </summary>
        private string _attributeName = string.Empty;
        /// <summary>
        /// Distinct rate-and-color pairs in use by figures. ApplyProperties adds pairs,
        /// DeleteSelection and the parameterless UpdateUsedProperties remove pairs no figure still
        /// carries, and FindPropertyEntry consults it to classify a requested pair.
        /// </summary>
        private List<RateColorItem> _usedProperties = new List<RateColorItem>();
        #endregion

        #region Constructor
        /// <summary>
        /// Constructor
        /// </summary>
        public GraphicsList()
        {
            _graphicsList = new List<JDFigure>();
            _usedProperties.Clear();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the number of graphic objects in the collection.
        /// </summary>
        public int Count
        {
            get
            {
                return _graphicsList.Count;
            }
        }

        /// <summary>
        /// Indexed into the collection
        /// </summary>
        public JDFigure this[int index]
        {
            get
            {
                // Out-of-range indexes return null rather than throwing, unlike Remove and the
                // swap methods, which index the list directly.
                if (index < 0 || index >= this._graphicsList.Count)
                    return null;
                return this._graphicsList[index];
            }
        }

        /// <summary>
        /// Gets the count of figure selected in the graphics collection.
        /// </summary>
        public int SelectionCount
        {
            get
            {
                // Rescans the whole list on each read, so callers that read it repeatedly pay one
                // pass per read.
                int count = 0;
                foreach (JDFigure figure in _graphicsList)
                {
                    if (figure.Selected)
                        count++;
                }
                return count;
            }
        }

        /// <summary>
        /// Selected figure.
        /// </summary>
        public JDFigure SelectedFigure
        {
            get
            {
                return _selectedObject;
            }
            set
            {
                _selectedObject = value;
            }
        }

        /// <summary>
        /// Index of the selected figure.
        /// </summary>
        public int SelectedFigureIndex
        {
            get
            {
                // The getter returns the index of the first selected figure, or -1 with no
                // selection.
                _selectedFigureIndex = -1;
                for (int i = 0; i < _graphicsList.Count; i++)
                {
                    if (_graphicsList[i].Selected)
                    {
                        _selectedFigureIndex = i;
                        break;
                    }
                }
                return _selectedFigureIndex;
            }
            set
            {
                // The getter does not read this value back; it always recomputes the index from
                // the Selected flags.
                _selectedFigureIndex = value;
            }
        }

        /// <summary>
        /// Gets the figures attribute string
        /// </summary>
        public string AttributeName
        {
            get
            {
                return _attributeName;
            }
            set
            {
                _attributeName = value;
            }
        }
        /// <summary>
        /// Gets the figures attribute string
        /// </summary>
        public string FillColor
        {
            get
            {
                return _fillColor;
            }
        }
        /// <summary>
        /// Gets the properties which have already been used in the graphics list.
        /// </summary>
        public List<RateColorItem> UsedProperties
        {
            get
            {
                return _usedProperties;
            }
            set
            {
                _usedProperties = value;
            }
        }
        /// <summary>
        /// Swaps in a new pair list. The old list is emptied first, so any holder of the previous
        /// reference, such as a FigurePropertiesChanged subscriber, sees it become empty; if the
        /// current list is null, nothing is replaced. Passing the current list itself leaves it
        /// empty.
        /// </summary>
        public void UpdateUsedProperties(List<RateColorItem> updatedProperties )
        {
            if (_usedProperties != null)
            {
                _usedProperties.Clear();
                _usedProperties = updatedProperties;
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Clears a GraphicsList.
        /// </summary>
        public void Clear()
        {
            // Removes only the figures; _usedProperties and AttributeName are left unchanged, so
            // pairs can stay registered with no figure carrying them.
            this._graphicsList.Clear();
        }

        /// <summary>
        /// Draws the graphics list.
        /// </summary>
        /// <param name="graphics"></param>
        public void Draw(Graphics graphics)
        {
            // Because the whole loop sits inside the try, an exception from one figure ends this
            // pass and the figures at lower indexes are not painted.
            try
            {
                // Paints from the back (highest index) to the front, so index 0 is drawn last and
                // appears on top; a selected figure gets its tracker right after its own shape.
                for (int i = _graphicsList.Count - 1; i >= 0; i--)
                {
                    JDFigure figure = _graphicsList[i];
                    figure.Draw(graphics);
                    if (figure.Selected)
                    {
                        figure.DrawTracker(graphics);
                    }
                }
            }
            catch (Exception )
            {
                // in case a figure + tracker we have saved are invalid
            }
        }

        /// <summary>
        /// Retrieves the figure count of figures in the graphics list.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public JDFigure GetSelectedFigure(int index)
        {
            // Counts only selected figures: index is the position within the selection, not in the
            // list. With Selected flags [false, true, false, true], index 1 returns the figure at
            // list position 3 and index 2 returns null.
            int counter = -1;
            foreach (JDFigure figure in _graphicsList)
            {
                if (figure.Selected)
                {
                    counter++;
                    if (counter == index)
                        return figure;
                }
            }
            return null;
        }
        /// <summary>
        /// Unlike GetSelectedFigure, index here is the position in the whole list, and the figure
        /// is returned only if it is selected. With flags [false, true, false, true], index 3
        /// returns that figure and index 2 returns null.
        /// </summary>
        public JDFigure GetFigureSelected(int index)
        {
            int counter = -1;
            foreach (JDFigure figure in _graphicsList)
            {
                counter++;
                if (figure.Selected)
                {
                    if (counter == index)
                        return figure;
                }
            }
            return null;
        }

        /// <summary>
        /// Adds a figure to the list.
        /// </summary>
        /// <param name="figure"></param>
        public void Add(JDFigure figure)
        {
            // New figures go to index 0, the front, so they draw on top of everything already
            // present.
            _graphicsList.Insert(0, figure);
        }
        /// <summary>
        /// Adds a figure to the list.
        /// </summary>
        /// <param name="figure"></param>
        public void Add(IJDFigure figure)
        {
            // Accepts the interface type but stores the entry as a JDFigure, the only type the
            // list holds.
            _graphicsList.Insert(0, figure as JDFigure);
        }
        /// <summary>
        /// Adds a centre pivot to the graphics list.
        /// </summary>
        /// <param name="startPoint"></param>
        /// <param name="screenRadius"></param>
        public void AddCenterPivot(Point startPoint, int screenRadius)
        {
            JDCenterPivot centerPivot = new JDCenterPivot();
            // The rectangle starts at startPoint, with screenRadius used for both width and
            // height.
            centerPivot.Rectangle = new Rectangle(startPoint.X, startPoint.Y, screenRadius, screenRadius);
            // Clearing other selections first makes the new pivot the only selected figure.
            UnselectAll();
            centerPivot.Selected = true;
            _graphicsList.Insert(0, centerPivot);
        }

        /// <summary>
        /// Removes a figure from the list
        /// </summary>
        /// <param name="index"></param>
        public void Remove(int index)
        {
            // Uses List.RemoveAt directly, so an out-of-range index throws
            // ArgumentOutOfRangeException; unlike DeleteSelection, this does not update
            // _usedProperties.
            _graphicsList.RemoveAt(index);
        }

        /// <summary>
        /// Unselects all figures in the list.
        /// </summary>
        /// <returns></returns>
        public bool UnselectAll()
        {
            // changed only reports that the list is non-empty; it is true even when nothing was
            // selected beforehand.
            bool changed = false;
            foreach (JDFigure figure in _graphicsList)
            {
                figure.Selected = false;
                changed = true;
            }
            return changed;
        }

        /// <summary>
        /// Selects all figures in the list.
        /// </summary>
        /// <returns></returns>
        public bool SelectAll()
        {
            // Returns true for any non-empty list, whether or not the figures were already
            // selected.
            bool changed = false;
            foreach (JDFigure figure in _graphicsList)
            {
                figure.Selected = true;
                changed = true;
            }
            return changed;
        }

        /// <summary>
        /// Deletes all selected figures in the list.
        /// </summary>
        /// <returns></returns>
        public List<int> DeleteSelection()
        {
            List<int> deletedFigures = new List<int>(_graphicsList.Count);
            List<RateColorItem> tempUsedProps = new List<RateColorItem>();
            // Walks from the end so RemoveAt never shifts an index still to be visited; each
            // recorded index is therefore the figure's original position, and the returned list is
            // in descending order.
            for (int i = _graphicsList.Count - 1; i >= 0; i--)
            {
                if (_graphicsList[i].Selected)
                {
                    // A figure missing either attribute contributes the GraphicsProperties default
                    // for that part of its pair.
                    GraphicsProperties propertyEntry = new GraphicsProperties();
                    if (_graphicsList[i].GetAttributeValue(AttributeName) != null)
                        propertyEntry.Rate = Convert.ToDouble(_graphicsList[i].GetAttributeValue(AttributeName), CultureInfo.CurrentCulture.NumberFormat);
                    if (_graphicsList[i].GetAttributeValue(FillColor) != null)
                        propertyEntry.Color = (System.Drawing.Color)_graphicsList[i].GetAttributeValue(FillColor);
                    RateColorItem item = new RateColorItem(propertyEntry.Rate, propertyEntry.Color);
                    // Each distinct pair is queued once, as judged by RateColorItem's own
                    // equality, before the figure leaves the list.
                    if (!tempUsedProps.Contains(item))
                        tempUsedProps.Add(item);
                    _graphicsList.RemoveAt(i);
                    deletedFigures.Add(i);
                }
                // This check runs on every loop step and not just once at the end, so pairs
                // collected earlier are re-examined against the shrinking list. A pair is dropped
                // from _usedProperties only when no remaining figure has the same rate and color.
                foreach (RateColorItem item in tempUsedProps)
                {
                    bool found = false;
                    for (int j = _graphicsList.Count - 1; j >= 0; j--)
                    {
                        // Rate is compared after the culture-aware conversion and color by Color
                        // equality; a figure missing either the rate or the color never counts as
                        // a match.
                        if(_graphicsList[j].GetAttributeValue(AttributeName)!=null)
                        if (Convert.ToDouble(_graphicsList[j].GetAttributeValue(AttributeName), CultureInfo.CurrentCulture.NumberFormat) == item.Rate && _graphicsList[j].GetAttributeValue(FillColor) != null && (System.Drawing.Color)_graphicsList[j].GetAttributeValue(FillColor) == item.Color)
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        RemoveFromUsedProperties(item);
                    }
                }
            }
            // Subscribers are notified once, after all removals, with the pruned _usedProperties
            // list, even when nothing was selected.
            if (h != null)
                h(this, _usedProperties);
            // TrimExcess drops the capacity reserved for the case where every figure was deleted.
            deletedFigures.TrimExcess();
            return deletedFigures;
            
        }

        /// <summary>
        /// Removes item from used properties
        /// </summary>
        /// <param name="item"></param>
        private void RemoveFromUsedProperties(RateColorItem item)
        {
            // Removes only the first entry with equal rate and equal color; any later duplicates
            // stay.
            for (int i = 0; i < _usedProperties.Count; i++)
            {
                if (item.Rate == _usedProperties[i].Rate && item.Color == _usedProperties[i].Color)
                {
                    _usedProperties.RemoveAt(i);
                    break;
                }
            }
        }
        /// <summary>
        /// Clone selected figures.
        /// </summary>
        /// <returns></returns>
        public bool Clone()
        {
            bool changed = false;
            int count = _graphicsList.Count;
            // Walks from the end. Inserting a copy at index 0 shifts every existing entry up by
            // one, so the i++ after an insert keeps the next decrement landing on the figure that
            // originally came just before.
            for (int i = count - 1; i >= 0; i--)
            {
                if (_graphicsList[i].Selected)
                {
                    JDFigure figure = _graphicsList[i];
                    JDFigure newFigure = null;
                    // First check derived objects.
                    if (figure is JDCenterPivot)
                    {
                        newFigure = new JDCenterPivot();
                        ((JDCenterPivot)newFigure).Rectangle = ((JDCenterPivot)figure).Rectangle;
                    }
                    else if (figure is JDEllipse)
                    {
                        newFigure = new JDEllipse();
                        ((JDEllipse)newFigure).Rectangle = (figure as JDEllipse).Rectangle;
                    }
                    else if (figure is JDRectangle)
                    {
                        newFigure = new JDRectangle();
                        ((JDRectangle)newFigure).Rectangle = ((JDRectangle)figure).Rectangle;
                    }
                    else if (figure is JDPolyLine)
                    {
                        newFigure = new JDPolyLine();
                        // Null or empty point lists are skipped, which covers figures whose screen
                        // points were cleared by ResetAllScreenCoordinates.
                        if (figure.ScreenPoints != null && figure.ScreenPoints.Count > 0)
                        {
                            for (int j = 0; j < figure.ScreenPoints.Count; j++)
                                newFigure.ScreenPoints.Add(figure.ScreenPoints[j]);
                        }
                        if (((JDPolyLine)figure).DoublePoints != null && ((JDPolyLine)figure).DoublePoints.Count > 0)
                        {
                            for (int j = 0; j < (figure as JDPolyLine).DoublePoints.Count; j++)
                                ((JDPolyLine)newFigure).DoublePoints.Add(((JDPolyLine)figure).DoublePoints[j]);
                        }
                    }
                    else if (figure is JDPolygon)
                    {
                        newFigure = new JDPolygon();
                        if (figure.ScreenPoints != null && figure.ScreenPoints.Count > 0)
                        {
                            for (int j = 0; j < (figure as JDPolygon).ScreenPoints.Count; j++)
                                newFigure.ScreenPoints.Add(figure.ScreenPoints[j]);
                        }
                        if (((JDPolygon)figure).DoublePoints != null && ((JDPolygon)figure).DoublePoints.Count > 0)
                        {
                            for (int j = 0; j < ((JDPolygon)figure).DoublePoints.Count; j++)
                                ((JDPolygon)newFigure).DoublePoints.Add(((JDPolygon)figure).DoublePoints[j]);
                        }
                    }
                    // A selected figure matching none of the type tests above leaves newFigure
                    // null and is not copied.
                    if (newFigure != null)
                    {
                        newFigure.Fill = figure.Fill;
                        // Attributes are re-added by name and value, so the copy carries the same
                        // rate and fill color entries as its source.
                        foreach (ILayerAttributes attribute in figure.LayerAttributes)
                        {
                            newFigure.AddAttribute(attribute.AttributeName, attribute.AttributeValue);
                        }
                        newFigure.ScreenPointsChanged = true;
                        newFigure.Done = true;
                        // MapPoints is cleared and ScreenPointsChanged is set, so the copy carries
                        // only its screen geometry, shifted by Move(10, 10).
                        newFigure.MapPoints = null;
                        newFigure.Move(10, 10);
                        _graphicsList.Insert(0, newFigure);
                        // Example: copying the selected figure at index 5 pushes it to 6; i++
                        // makes i 6, and the loop's decrement lands on 5, the figure originally at
                        // 4.
                        i++;
                        changed = true;
                    }
                }
            }
            return changed;
        }

        /// <summary>
        /// Move selection to the front of the list.
        /// </summary>
        /// <returns></returns>
        public bool MoveSelectionToFront()
        {
            int count = _graphicsList.Count;
            List<JDFigure> movedFigures = new List<JDFigure>();
            // Selected figures are lifted out from the end, so movedFigures holds them in
            // descending original order.
            for (int i = count - 1; i >= 0; i--)
            {
                if (_graphicsList[i].Selected)
                {
                    movedFigures.Add(_graphicsList[i]);
                    _graphicsList.RemoveAt(i);
                }
            }
            // Inserting each at index 0 in that order puts the lowest original index first and
            // keeps the selection's relative order. Example: [A, B, C, D] with B and D selected
            // gives movedFigures [D, B] and the result [B, D, A, C].
            for (int i = 0; i < movedFigures.Count; i++)
            {
                _graphicsList.Insert(0, movedFigures[i]);
            }
            return movedFigures.Count > 0;
        }

        /// <summary>
        /// Sends a figure forward in the list.
        /// </summary>
        /// <returns></returns>
        public bool MoveSelectionDown(int index)
        {
            // Swaps the figure at index with the next one, one step toward the back of the drawing
            // order; it ignores the Selected flags and acts only on the given index. At the last
            // index (Count - 1), nothing moves and false is returned.
            if (index < Count - 1)
            {
                JDFigure temp = _graphicsList[index];
                _graphicsList[index] = _graphicsList[index + 1];
                _graphicsList[index + 1] = temp;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sends a figure backward in the list.
        /// </summary>
        /// <returns></returns>
        public bool MoveSelectionUp(int index)
        {
            // Swaps with the previous entry, one step toward the front, so the figure is drawn
            // later. Index 0 returns false, and an index at or past Count throws from the list
            // indexer.
            if (index > 0)
            {
                JDFigure temp = _graphicsList[index];
                _graphicsList[index] = _graphicsList[index - 1];
                _graphicsList[index - 1] = temp;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sends selection to the back of the list.
        /// </summary>
        /// <returns></returns>
        public bool MoveSelectionToBack()
        {
            int count = _graphicsList.Count;
            List<JDFigure> movedFigures = new List<JDFigure>();
            for (int i = count - 1; i >= 0; i--)
            {
                if (_graphicsList[i].Selected)
                {
                    movedFigures.Add(_graphicsList[i]);
                    _graphicsList.RemoveAt(i);
                }
            }
            // Appending from the end of movedFigures restores ascending original order at the
            // back: [A, B, C, D] with B and D selected becomes [A, C, B, D].
            for (int i = movedFigures.Count - 1; i >= 0; i--)
            {
                _graphicsList.Add(movedFigures[i]);
            }
            return movedFigures.Count > 0;
        }

        /// <summary>
        /// Runs the rate-and-color dialog for the current selection. Returns false only when
        /// nothing is selected or the first dialog is not accepted; once that dialog is accepted,
        /// the result is true even if a later prompt is cancelled.
        /// </summary>
        public bool ShowPropertiesDialog(IWin32Window parent,string units)
        {
            if (this.SelectionCount < 1)
                return false;

            DialogResult dialogResult;
            // Prefilled only when exactly one figure is selected; with several selected, the
            // dialog starts from defaults.
            GraphicsProperties properties = this.GetProperties();
            RateColorDialog dialog = new RateColorDialog();
            dialog.Properties = properties;
            dialog.Units = units;
            dialogResult = dialog.ShowDialog(parent);
            if (dialogResult != DialogResult.OK)
                return false;
            // The loop repeats while the latest dialog answer is OK; branches that finish their
            // work set the result to Cancel to leave it.
            do
            {
                PropertyEntryStatus status;
                GraphicsProperties tempProperty;
                status = FindPropertyEntry(properties.Rate, properties.Color, out tempProperty);

                switch (status)
                {
                    // Neither the rate nor the color is registered yet, so the entered pair is
                    // applied as it is.
                    case PropertyEntryStatus.NewRateNewColor:
                        this.ApplyProperties(properties);
                        dialogResult = DialogResult.Cancel;
                        break;

                    case PropertyEntryStatus.NewRateSameColor:
                        {
                            MessageBox.Show(Strings.NewRateSameColor, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Information);
                            // The color already belongs to another rate, so the user is sent back
                            // to the dialog; an OK answer re-runs the check on the properties
                            // object handed to the dialog.
                            dialogResult = dialog.ShowDialog(parent);
                            break;
                        }
                    case PropertyEntryStatus.SameRateNewColor:
                        {
                            MessageBox.Show(Strings.SameRateNewColor, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Information);
                            // FindPropertyEntry always sets tempProperty for this status. The
                            // dialog is shown again with the registered pair for that rate, its
                            // color button deactivated and its rate text box passed false.
                            // Accepting applies the registered pair, not the entered color.
                            if (tempProperty != null)
                            {
                                GraphicsProperties property = new GraphicsProperties();
                                property.Rate = tempProperty.Rate;
                                property.Color = tempProperty.Color;
                                property.ColorDefined = true;
                                dialog.Properties = property;
                                dialog.DeactivateColorButton();
                                dialog.ActivateRateTextBox(false);
                                dialogResult = dialog.ShowDialog(parent);
                                if (dialogResult == DialogResult.OK)
                                {
                                    this.ApplyProperties(property);
                                    dialogResult = DialogResult.Cancel;
                                }
                            }
                            break;
                        }
                    // The exact pair is already registered; tempProperty has ColorDefined set, so
                    // ApplyProperties also writes the fill color.
                    case PropertyEntryStatus.SameRateSameColor:
                        {
                            if (tempProperty != null)
                            {
                                this.ApplyProperties(tempProperty);
                                dialogResult = DialogResult.Cancel;
                            }
                            break;
                        }
                }
            } while (dialogResult == DialogResult.OK);
            return true;
        }

        /// <summary>
        /// Replaces the selection outright: figures intersecting the rectangle become selected and
        /// every other figure is deselected.
        /// </summary>
        public void SelectInRectangle(Rectangle rectangle)
        {
            foreach (JDFigure figure in _graphicsList)
            {
                if (figure.IntersectsWith(rectangle))
                {
                    figure.Selected = true;
                }
                else
                {
                    figure.Selected = false;
                }
            }
        }

        public void ResetAllScreenCoordinates()
        {
            foreach (JDFigure figure in _graphicsList)
            {
                // Only screen coordinates are dropped; MapPoints and attributes stay. Clone skips
                // null ScreenPoints, so it tolerates lists reset here.
                figure.ScreenPoints = null;
            }
        }

        /// <summary>
        /// Gets List of JDFigures which matches the filter criteria
        /// </summary>
        /// <param name="filter"></param>
        /// <returns></returns>
        public List<IJDFigure> GetFigures(GISGeneral.ISpatialFilter filter)
        {
            // The table exists only for evaluation: its columns are the union of the attribute
            // names of the figures seen so far, and each figure gets a row filled from its own
            // attributes.
            RallaRia.GISGeneral.SpatialDataTable table = new RallaRia.GISGeneral.SpatialDataTable();
            List<IJDFigure> Figures = new List<IJDFigure>();
            foreach (JDFigure item in this._graphicsList)
            {
                foreach (LayerAttributes attribute in item.LayerAttributes)
                {
                    RallaRia.GISGeneral.SpatialColumnBase spatialCol = new RallaRia.GISGeneral.SpatialColumn<object>();
                    spatialCol.ColumnName = attribute.AttributeName;
                    if (!table.Columns.Contains(spatialCol.ColumnName))
                        table.Columns.Add(spatialCol);
                }
                RallaRia.GISGeneral.SpatialRow row = table.Rows.New();
                foreach (LayerAttributes attribute in item.LayerAttributes)
                {
                    row[attribute.AttributeName] = attribute.AttributeValue;
                }
                // A row with no columns is skipped before the filter is consulted.
                if (row.Columns.Count == 0)
                    continue;
                // A figure is returned only when the row has the filter's column and
                // filter.Evaluate accepts the row.
                if (row.Columns.Contains(filter.ColumnName))
                {
                    if (filter.Evaluate(row))
                        Figures.Add(item as IJDFigure);
                }
            }
            return Figures;
        }
        public RallaRia.GISGeneral.IJDFigure GetFigureAt(int index)
        {
            if (index < 0 || index >= this._graphicsList.Count)
                return null;
            // Same bounds rule as the indexer, but typed as IJDFigure; the as cast yields null for
            // a figure that does not implement that interface.
            return this._graphicsList[index] as IJDFigure;
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Returns properties from figures in GraphicsList
        /// </summary>
        /// <returns></returns>
        private GraphicsProperties GetProperties()
        {
            GraphicsProperties properties = new GraphicsProperties();

            // Values are read only when exactly one figure is selected; zero or several selected
            // figures return a fresh GraphicsProperties with its default values.
            if (SelectionCount < 1)
                return properties;

            if (SelectionCount == 1)
            {
                JDFigure figure = GetSelectedFigure(0);
                // ColorDefined is set only when the figure actually has a fill color attribute.
                if (figure.GetAttributeValue(FillColor) != null)
                {
                    properties.ColorDefined = true;
                    properties.Color = (System.Drawing.Color)figure.GetAttributeValue(FillColor);
                }
                if (figure.GetAttributeValue(AttributeName) != null)
                    properties.Rate = Convert.ToDouble(figure.GetAttributeValue(AttributeName), CultureInfo.CurrentCulture.NumberFormat);
            }
            return properties;
        }

        /// <summary>
        /// Applies properties received as parameter to figures in GraphicsList
        /// </summary>
        /// <param name="properties"></param>
        private void ApplyProperties(GraphicsProperties properties)
        {
            bool layerAttributeChanged = false;
            bool colorChanged = false;
            List<int> changedFigures = new List<int>();
            List<ILayerAttributes> tempList = new List<ILayerAttributes>();
            // Every selected figure receives the rate; the fill color attribute and Fill = true
            // are added only when ColorDefined is set.
            for (int i = _graphicsList.Count - 1; i >= 0; i--)
            {
                JDFigure figure = _graphicsList[i];
                if (figure.Selected)
                {
                    if (properties.ColorDefined)
                    {
                        LayerAttributes la = new LayerAttributes(_fillColor, properties.Color);
                        tempList.Add(la);
                        figure.Fill = true;
                        colorChanged = true;

                    }
                    LayerAttributes layerAttributes = new LayerAttributes(AttributeName, properties.Rate);
                    tempList.Add(layerAttributes);
                    layerAttributeChanged = true;
                    figure.AddAttribute(tempList);
                    changedFigures.Add(i);
                }
            }
            // _usedProperties and subscribers are touched only when a color was applied to at
            // least one selected figure; a rate-only change leaves the registry and the event
            // alone.
            if (colorChanged)
            {
                if (layerAttributeChanged)
                {
                    // The pair is registered once, compared by rate and color.
                    // UpdateUsedProperties then prunes pairs the figures no longer carry, such as
                    // a selected figure's previous pair.
                    RateColorItem item = new RateColorItem(properties.Rate, properties.Color);

                    bool found = false;
                    foreach (RateColorItem rci in _usedProperties)
                    {
                        if (rci.Rate == item.Rate && rci.Color == item.Color)
                        {
                            found = true;
                        }
                    }
                    if (!found)
                    {
                        _usedProperties.Add(item);
                    }
                    UpdateUsedProperties();
                    if (h != null)
                        h(this, _usedProperties);
                }
            }
        }
        /// <summary>
        /// Checks which properties are used
        /// </summary>
        private void UpdateUsedProperties()
        {
            // Two passes: first collect the indexes of pairs that no figure carries with both the
            // same rate and the same color, then remove them. A figure lacking either attribute
            // never matches.
            List<int> indices = new List<int>();
            for (int i = 0; i < _usedProperties.Count; i++)
            {
                bool found = false;
                for (int j = 0; j < _graphicsList.Count; j++)
                {
                    // Uses the _attributeName and _fillColor fields directly; they hold the same
                    // keys as the AttributeName and FillColor properties.
                    if (_graphicsList[j].GetAttributeValue(_attributeName) != null && _graphicsList[j].GetAttributeValue(_fillColor) != null)
                    {
                        double rate = Convert.ToDouble(_graphicsList[j].GetAttributeValue(_attributeName), CultureInfo.CurrentCulture.NumberFormat);
                        Color color = (Color)_graphicsList[j].GetAttributeValue(_fillColor);
                        if (rate == _usedProperties[i].Rate && color == _usedProperties[i].Color)
                            found = true;
                    }
                }
                if (!found)
                    indices.Add(i);
            }
            // Removing from the highest collected index down keeps the lower indexes valid.
            // Example: pairs [(5, Red), (7, Blue), (9, Green)] with only (7, Blue) still on a
            // figure collect [0, 2]; removing 2 and then 0 leaves [(7, Blue)].
            for (int i = indices.Count - 1; i >= 0; i--)
            {
                // This condition keeps the removal within the bounds of _usedProperties.
                if(indices[i]<_usedProperties.Count)
                    _usedProperties.RemoveAt(indices[i]);
            }
        }
        /// <summary>
        /// Builds a new GraphicsList of fresh figure objects of the same types, with property
        /// values assigned from the originals. It also gets a separate copy of the pair list and
        /// the same AttributeName. Subscribers to FigurePropertiesChanged are not carried over.
        /// </summary>
        internal GraphicsList Duplicate()
        {
            GraphicsList list = new GraphicsList();

            // Walking from the end while Add inserts at index 0 reproduces the original order in
            // the new list.
            for (int i = Count - 1; i >= 0; i--)
            {
                JDFigure figure = null;

                // First check derived objects
                if (_graphicsList[i] is JDRectangle)
                {
                    // JDCenterPivot and JDEllipse are tested inside the JDRectangle branch, so the
                    // most specific of these types is created and a plain JDRectangle is the
                    // fallback.
                    if (_graphicsList[i] is JDCenterPivot)
                    {
                        figure = new JDCenterPivot();
                    }
                    else if (_graphicsList[i] is JDEllipse)
                    {
                        figure = new JDEllipse();
                    }

                    if (figure == null)
                    {
                        figure = new JDRectangle();
                    }
                    ((JDRectangle)figure).Rectangle = ((JDRectangle)_graphicsList[i]).Rectangle;
                }
                else if (_graphicsList[i] is JDPolyLine)
                {
                    figure = new JDPolyLine();
                    figure.ScreenPoints = _graphicsList[i].ScreenPoints;
                    ((JDPolyLine)figure).DoublePoints = ((JDPolyLine)_graphicsList[i]).DoublePoints;
                }
                else if (_graphicsList[i] is JDPolygon)
                {
                    figure = new JDPolygon();
                    figure.ScreenPoints = _graphicsList[i].ScreenPoints;
                    ((JDPolygon)figure).DoublePoints = ((JDPolygon)_graphicsList[i]).DoublePoints;
                }
                else if (_graphicsList[i] is JDPoint)
                {
                    figure = new JDPoint();
                    figure.ScreenPoints = _graphicsList[i].ScreenPoints;
                }
                else if (_graphicsList[i] is JDLine)
                {
                    figure = new JDLine();
                    figure.ScreenPoints = _graphicsList[i].ScreenPoints;
                }

                // Figures matching none of the type tests are left out of the duplicate.
                if (figure != null)
                {
                    figure.ScreenPointsChanged = _graphicsList[i].ScreenPointsChanged;
                    figure.MapPoints = _graphicsList[i].MapPoints;
                    figure.Selected = _graphicsList[i].Selected;
                    figure.Fill = _graphicsList[i].Fill;
                    figure.Done = _graphicsList[i].Done;
                    // LayerAttributes, point lists and MapPoints are assigned from the original
                    // rather than rebuilt entry by entry as in Clone.
                    figure.LayerAttributes = _graphicsList[i].LayerAttributes;
                    list.Add(figure);
                }
            }

            list.SelectedFigureIndex = this.SelectedFigureIndex;

            // A new list holds the same RateColorItem entries, so adding or removing pairs in one
            // GraphicsList does not change the other's list.
            List<RateColorItem> item = new List<RateColorItem>();
            foreach (RateColorItem t in _usedProperties)
            {
                item.Add(t);
            }
            list._usedProperties = item;
            list.AttributeName = AttributeName;
            return list;
        }
        /// <summary>
        /// Classifies a requested rate and color against _usedProperties. exactMatch ends up
        /// holding the last pair whose rate equals the request, and colorPartialMatch the last pair
        /// whose color does; a Rate of -1 marks no match.
        /// </summary>
        private PropertyEntryStatus FindPropertyEntry(double rate, Color color, out GraphicsProperties propertyEntry)
        {
            // propertyEntry stays null unless one of the matching branches below sets it.
            propertyEntry = null;
            GraphicsProperties exactMatch = new GraphicsProperties();
            exactMatch.Rate = -1;
            exactMatch.Color = Color.Empty;
            GraphicsProperties colorPartialMatch = new GraphicsProperties();
            colorPartialMatch.Rate = -1;
            colorPartialMatch.Color = Color.Empty;

            foreach (RateColorItem item in _usedProperties)
            {
                // Look for rate partial match
                if (rate == item.Rate)
                {
                    exactMatch.Rate = item.Rate;
                    exactMatch.Color = item.Color;
                }

                // Look for color partial match
                if (color == item.Color)
                {
                    colorPartialMatch.Rate = item.Rate;
                    colorPartialMatch.Color = item.Color;
                }
            }

            // No match at all gives NewRateNewColor. Both searches ending on the same pair, which
            // must then be the requested pair, gives SameRateSameColor. Only a rate match gives
            // SameRateNewColor, and only a color match gives NewRateSameColor.
            if ((-1 == exactMatch.Rate) && (-1 == colorPartialMatch.Rate))
            {
                return PropertyEntryStatus.NewRateNewColor;
            }
            else if ((exactMatch.Rate == colorPartialMatch.Rate) && (exactMatch.Color == colorPartialMatch.Color))
            {
                propertyEntry = exactMatch;
                propertyEntry.ColorDefined = true;
                return PropertyEntryStatus.SameRateSameColor;
            }
            else if (-1 == colorPartialMatch.Rate)
            {
                propertyEntry = exactMatch;
                return PropertyEntryStatus.SameRateNewColor;
            }
            else if (-1 == exactMatch.Rate)
            {
                propertyEntry = colorPartialMatch;
                return PropertyEntryStatus.NewRateSameColor;
            }

            // Reached when rate and color each match a different pair. With pairs (5, Red) and (7,
            // Blue), a request for (5, Blue) lands here with propertyEntry null, so
            // ShowPropertiesDialog shows the dialog again.
            return PropertyEntryStatus.NewRateSameColor;
        }

        #endregion

        /// <summary>
        /// Result of FindPropertyEntry, telling ShowPropertiesDialog whether the requested rate and
        /// the requested color are each already registered in _usedProperties.
        /// </summary>
        private enum PropertyEntryStatus
        {
            NewRateNewColor,
            SameRateNewColor,
            NewRateSameColor,
            SameRateSameColor
        }

        #region Refresh Options

        /// <summary>
        /// Recolors every figure whose fill color has the same ARGB value as oldColor, rewriting
        /// its rate attribute with its current value alongside the new color. ToArgb is compared
        /// because Color equality also checks names: Color.Red and Color.FromArgb(255, 255, 0, 0)
        /// are not equal but share one ARGB value. Neither _usedProperties nor subscribers are
        /// updated here.
        /// </summary>
        internal void UpdateGraphicsListProperties(Color oldColor, Color newColor)
        {
            List<ILayerAttributes> tempList = new List<ILayerAttributes>();
            
            foreach (JDFigure item in _graphicsList)
            {
                if (item.GetAttributeValue(FillColor) != null)
                {
                    if (((Color)item.GetAttributeValue(FillColor)).ToArgb() == oldColor.ToArgb())
                    {
                        LayerAttributes la = new LayerAttributes(AttributeName, item.GetAttributeValue(AttributeName));
                        tempList.Add(la);
                        la = new LayerAttributes(FillColor, newColor);
                        tempList.Add(la);
                        item.AddAttribute(tempList);
                    }
                }
            }
        }
        internal void UpdateGraphicsListProperties(double oldRate, double newRate)
        {
            foreach (JDFigure item in _graphicsList)
            {
                if (item.GetAttributeValue(AttributeName) != null && ((double)item.GetAttributeValue(AttributeName)) == oldRate)
                {
                    item.SetAttributeValue(AttributeName, newRate);
                }
            }
        }
        #endregion
    }
}
