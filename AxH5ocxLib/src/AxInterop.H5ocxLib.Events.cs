/*
 * Lets code subscribe to and unsubscribe from the twenty-six events of the AxHighEditPro ActiveX
 * host wrapper, and forwards one spacing query, GetSpacings, to ocx. Each event stores its
 * handlers in its own delegate field, and no two events share a field. Every add and remove
 * accessor runs the same lock-free loop: take a snapshot of the field, build a new delegate from
 * it with Delegate.Combine or Delegate.Remove, and publish that delegate with
 * Interlocked.CompareExchange. If another thread changed the field in the meantime, the loop tries
 * again. Nothing here invokes the handler lists; this code only keeps them up to date.
 */
#pragma warning disable 1591

namespace AxH5ocxLib {
    
    
    public partial class AxHighEditPro : System.Windows.Forms.AxHost {
        
        /// <summary>
        /// Handlers for Style live in the field y. The accessors below show the pattern that every
        /// later event in this class repeats with its own field and delegate type.
        /// </summary>
        public event _DHighEditEvents_StyleEventHandler Style {
            // Subscribing never takes a lock. Concurrent subscribers on different threads each
            // retry until their own update lands, so no handler is lost even when two adds
            // overlap.
            add {
                _DHighEditEvents_StyleEventHandler handler;
                _DHighEditEvents_StyleEventHandler updated;
                // The loop exists because the read of y and the write of the new list are separate
                // steps. Suppose y holds A and this thread adds B while another thread changes y
                // to A+C. CompareExchange then finds A+C rather than A, returns A+C, and the loop
                // runs again. This time the snapshot is A+C and the result is A+C+B.
                do {
                    // The snapshot is also the comparand for CompareExchange, so the swap succeeds
                    // only if y still holds this exact object.
                    handler = this.y;
                    // Combine appends value after the existing entries, so handlers run in the
                    // order they were added. Combine(null, value) returns value itself, and a null
                    // value leaves the snapshot unchanged. The cast back is needed because Combine
                    // returns the base Delegate type.
                    updated = ((_DHighEditEvents_StyleEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.y, updated, handler)) != (object)(handler));
            }
            // Removal uses the same snapshot-and-swap loop as add, so an unsubscribe that overlaps
            // a subscribe on another thread cannot overwrite that thread's change.
            remove {
                _DHighEditEvents_StyleEventHandler handler;
                _DHighEditEvents_StyleEventHandler updated;
                do {
                    handler = this.y;
                    // Remove deletes only the last occurrence of value. With y holding A+B+A,
                    // removing A leaves A+B. Removing the only remaining handler returns null, so
                    // y goes back to its empty state.
                    updated = ((_DHighEditEvents_StyleEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.y, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in z. Adding the same handler twice stores it twice, so one invocation of
        /// z calls it twice, and it takes two removals to clear it.
        /// </summary>
        public event _DHighEditEvents_ErrorBlockMarkEventHandler ErrorBlockMark {
            add {
                _DHighEditEvents_ErrorBlockMarkEventHandler handler;
                _DHighEditEvents_ErrorBlockMarkEventHandler updated;
                do {
                    handler = this.z;
                    updated = ((_DHighEditEvents_ErrorBlockMarkEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.z, updated, handler)) != (object)(handler));
            }
            // Removing a handler that z does not contain returns the snapshot unchanged.
            // CompareExchange then writes the same reference back, and the loop ends after one
            // pass.
            remove {
                _DHighEditEvents_ErrorBlockMarkEventHandler handler;
                _DHighEditEvents_ErrorBlockMarkEventHandler updated;
                do {
                    handler = this.z;
                    updated = ((_DHighEditEvents_ErrorBlockMarkEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.z, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in aa. Passing a null handler to add or remove leaves aa's list as it was,
        /// because Combine and Remove return the snapshot when value is null.
        /// </summary>
        public event _DHighEditEvents_ErrorFontEventHandler ErrorFont {
            add {
                _DHighEditEvents_ErrorFontEventHandler handler;
                _DHighEditEvents_ErrorFontEventHandler updated;
                do {
                    handler = this.aa;
                    updated = ((_DHighEditEvents_ErrorFontEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aa, updated, handler)) != (object)(handler));
            }
            // Once the last handler is removed, aa becomes null again, and any check for
            // subscribers sees it as empty.
            remove {
                _DHighEditEvents_ErrorFontEventHandler handler;
                _DHighEditEvents_ErrorFontEventHandler updated;
                do {
                    handler = this.aa;
                    updated = ((_DHighEditEvents_ErrorFontEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aa, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ab. The while conditions cast both sides to object so that references
        /// are compared. Delegate == compares invocation lists, so it could count a different but
        /// equal list as a match and end the loop even though CompareExchange did not write.
        /// </summary>
        public event _DHighEditEvents_ErrorHEFileEventHandler ErrorHEFile {
            add {
                _DHighEditEvents_ErrorHEFileEventHandler handler;
                _DHighEditEvents_ErrorHEFileEventHandler updated;
                do {
                    handler = this.ab;
                    updated = ((_DHighEditEvents_ErrorHEFileEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ab, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorHEFileEventHandler handler;
                _DHighEditEvents_ErrorHEFileEventHandler updated;
                do {
                    handler = this.ab;
                    updated = ((_DHighEditEvents_ErrorHEFileEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ab, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ac. If several threads subscribe at once, each one may run the loop
        /// more than once. Every retry rebuilds the list from a fresh snapshot, so earlier partial
        /// results are simply thrown away.
        /// </summary>
        public event _DHighEditEvents_ErrorLoadEventHandler ErrorLoad {
            add {
                _DHighEditEvents_ErrorLoadEventHandler handler;
                _DHighEditEvents_ErrorLoadEventHandler updated;
                do {
                    handler = this.ac;
                    updated = ((_DHighEditEvents_ErrorLoadEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ac, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorLoadEventHandler handler;
                _DHighEditEvents_ErrorLoadEventHandler updated;
                do {
                    handler = this.ac;
                    updated = ((_DHighEditEvents_ErrorLoadEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ac, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ad. Because delegates are immutable, Combine and Remove produce new
        /// objects. Any code that copied ad's old reference before the swap keeps an intact list.
        /// </summary>
        public event _DHighEditEvents_ErrorMemoryEventHandler ErrorMemory {
            add {
                _DHighEditEvents_ErrorMemoryEventHandler handler;
                _DHighEditEvents_ErrorMemoryEventHandler updated;
                do {
                    handler = this.ad;
                    updated = ((_DHighEditEvents_ErrorMemoryEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ad, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorMemoryEventHandler handler;
                _DHighEditEvents_ErrorMemoryEventHandler updated;
                do {
                    handler = this.ad;
                    updated = ((_DHighEditEvents_ErrorMemoryEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ad, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ae. Only the CompareExchange call writes the field, so ae always holds
        /// either the old list or a complete new one, never a partial list.
        /// </summary>
        public event _DHighEditEvents_ErrorPrinterEventHandler ErrorPrinter {
            add {
                _DHighEditEvents_ErrorPrinterEventHandler handler;
                _DHighEditEvents_ErrorPrinterEventHandler updated;
                do {
                    handler = this.ae;
                    updated = ((_DHighEditEvents_ErrorPrinterEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ae, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorPrinterEventHandler handler;
                _DHighEditEvents_ErrorPrinterEventHandler updated;
                do {
                    handler = this.ae;
                    updated = ((_DHighEditEvents_ErrorPrinterEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ae, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in af. The cast after Combine or Remove cannot fail, because value and the
        /// snapshot share the delegate type _DHighEditEvents_ErrorRTFFileEventHandler.
        /// </summary>
        public event _DHighEditEvents_ErrorRTFFileEventHandler ErrorRTFFile {
            add {
                _DHighEditEvents_ErrorRTFFileEventHandler handler;
                _DHighEditEvents_ErrorRTFFileEventHandler updated;
                do {
                    handler = this.af;
                    updated = ((_DHighEditEvents_ErrorRTFFileEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.af, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorRTFFileEventHandler handler;
                _DHighEditEvents_ErrorRTFFileEventHandler updated;
                do {
                    handler = this.af;
                    updated = ((_DHighEditEvents_ErrorRTFFileEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.af, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ag. When one handler is added after another, both stay, in order of
        /// subscription. Removing the first leaves the second as the whole list.
        /// </summary>
        public event _DHighEditEvents_ErrorSaveEventHandler ErrorSave {
            add {
                _DHighEditEvents_ErrorSaveEventHandler handler;
                _DHighEditEvents_ErrorSaveEventHandler updated;
                do {
                    handler = this.ag;
                    updated = ((_DHighEditEvents_ErrorSaveEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ag, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorSaveEventHandler handler;
                _DHighEditEvents_ErrorSaveEventHandler updated;
                do {
                    handler = this.ag;
                    updated = ((_DHighEditEvents_ErrorSaveEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ag, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ah, using the same append-on-add and last-occurrence-on-remove rules as
        /// the events above.
        /// </summary>
        public event _DHighEditEvents_ErrorStartEventHandler ErrorStart {
            add {
                _DHighEditEvents_ErrorStartEventHandler handler;
                _DHighEditEvents_ErrorStartEventHandler updated;
                do {
                    handler = this.ah;
                    updated = ((_DHighEditEvents_ErrorStartEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ah, updated, handler)) != (object)(handler));
            }
            // If value is itself a multicast delegate, Remove deletes it only where its whole
            // invocation list appears in ah as a contiguous run. Otherwise ah is left unchanged.
            remove {
                _DHighEditEvents_ErrorStartEventHandler handler;
                _DHighEditEvents_ErrorStartEventHandler updated;
                do {
                    handler = this.ah;
                    updated = ((_DHighEditEvents_ErrorStartEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ah, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ai and are updated by the same compare-and-swap retry loop, independent
        /// of every other event's field.
        /// </summary>
        public event _DHighEditEvents_ErrorTmpCloseEventHandler ErrorTmpClose {
            add {
                _DHighEditEvents_ErrorTmpCloseEventHandler handler;
                _DHighEditEvents_ErrorTmpCloseEventHandler updated;
                do {
                    handler = this.ai;
                    updated = ((_DHighEditEvents_ErrorTmpCloseEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ai, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorTmpCloseEventHandler handler;
                _DHighEditEvents_ErrorTmpCloseEventHandler updated;
                do {
                    handler = this.ai;
                    updated = ((_DHighEditEvents_ErrorTmpCloseEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ai, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in aj. A subscribe on aj never has to retry because of activity on another
        /// event's field, since each CompareExchange checks only its own field.
        /// </summary>
        public event _DHighEditEvents_ErrorTmpOpenEventHandler ErrorTmpOpen {
            add {
                _DHighEditEvents_ErrorTmpOpenEventHandler handler;
                _DHighEditEvents_ErrorTmpOpenEventHandler updated;
                do {
                    handler = this.aj;
                    updated = ((_DHighEditEvents_ErrorTmpOpenEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aj, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorTmpOpenEventHandler handler;
                _DHighEditEvents_ErrorTmpOpenEventHandler updated;
                do {
                    handler = this.aj;
                    updated = ((_DHighEditEvents_ErrorTmpOpenEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aj, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ak, updated by the same lock-free retry loop.
        /// </summary>
        public event _DHighEditEvents_ErrorSearchEventHandler ErrorSearch {
            add {
                _DHighEditEvents_ErrorSearchEventHandler handler;
                _DHighEditEvents_ErrorSearchEventHandler updated;
                do {
                    handler = this.ak;
                    updated = ((_DHighEditEvents_ErrorSearchEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ak, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorSearchEventHandler handler;
                _DHighEditEvents_ErrorSearchEventHandler updated;
                do {
                    handler = this.ak;
                    updated = ((_DHighEditEvents_ErrorSearchEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ak, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in al. An add and a remove of the same handler on two threads always end
        /// in one of the two serial orders, never in a lost update.
        /// </summary>
        public event _DHighEditEvents_ErrorNotFoundEventHandler ErrorNotFound {
            add {
                _DHighEditEvents_ErrorNotFoundEventHandler handler;
                _DHighEditEvents_ErrorNotFoundEventHandler updated;
                do {
                    handler = this.al;
                    updated = ((_DHighEditEvents_ErrorNotFoundEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.al, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorNotFoundEventHandler handler;
                _DHighEditEvents_ErrorNotFoundEventHandler updated;
                do {
                    handler = this.al;
                    updated = ((_DHighEditEvents_ErrorNotFoundEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.al, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in am, with the snapshot taken again on each pass of the loop.
        /// </summary>
        public event _DHighEditEvents_ErrorTmpSpaceEventHandler ErrorTmpSpace {
            add {
                _DHighEditEvents_ErrorTmpSpaceEventHandler handler;
                _DHighEditEvents_ErrorTmpSpaceEventHandler updated;
                do {
                    handler = this.am;
                    updated = ((_DHighEditEvents_ErrorTmpSpaceEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.am, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorTmpSpaceEventHandler handler;
                _DHighEditEvents_ErrorTmpSpaceEventHandler updated;
                do {
                    handler = this.am;
                    updated = ((_DHighEditEvents_ErrorTmpSpaceEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.am, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in an. Duplicate subscriptions are kept, so callers that subscribe more
        /// than once must also unsubscribe as many times.
        /// </summary>
        public event _DHighEditEvents_ErrorWriteAccessEventHandler ErrorWriteAccess {
            add {
                _DHighEditEvents_ErrorWriteAccessEventHandler handler;
                _DHighEditEvents_ErrorWriteAccessEventHandler updated;
                do {
                    handler = this.an;
                    updated = ((_DHighEditEvents_ErrorWriteAccessEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.an, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_ErrorWriteAccessEventHandler handler;
                _DHighEditEvents_ErrorWriteAccessEventHandler updated;
                do {
                    handler = this.an;
                    updated = ((_DHighEditEvents_ErrorWriteAccessEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.an, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ao, maintained by the same snapshot, combine and compare-and-swap
        /// steps.
        /// </summary>
        public event _DHighEditEvents_LowMemoryEventHandler LowMemory {
            add {
                _DHighEditEvents_LowMemoryEventHandler handler;
                _DHighEditEvents_LowMemoryEventHandler updated;
                do {
                    handler = this.ao;
                    updated = ((_DHighEditEvents_LowMemoryEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ao, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_LowMemoryEventHandler handler;
                _DHighEditEvents_LowMemoryEventHandler updated;
                do {
                    handler = this.ao;
                    updated = ((_DHighEditEvents_LowMemoryEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ao, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ap. Its last removal resets ap to null, as for the other events.
        /// </summary>
        public event _DHighEditEvents_WrongFileVersionEventHandler WrongFileVersion {
            add {
                _DHighEditEvents_WrongFileVersionEventHandler handler;
                _DHighEditEvents_WrongFileVersionEventHandler updated;
                do {
                    handler = this.ap;
                    updated = ((_DHighEditEvents_WrongFileVersionEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ap, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_WrongFileVersionEventHandler handler;
                _DHighEditEvents_WrongFileVersionEventHandler updated;
                do {
                    handler = this.ap;
                    updated = ((_DHighEditEvents_WrongFileVersionEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ap, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in aq. Unlike the events above, this one uses System.EventHandler, so its
        /// handlers take a sender object and an EventArgs.
        /// </summary>
        public event System.EventHandler InitNew {
            add {
                System.EventHandler handler;
                System.EventHandler updated;
                do {
                    handler = this.aq;
                    updated = ((System.EventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aq, updated, handler)) != (object)(handler));
            }
            remove {
                System.EventHandler handler;
                System.EventHandler updated;
                do {
                    handler = this.aq;
                    updated = ((System.EventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aq, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ar and also use System.EventHandler. Combine and Remove treat it the
        /// same way as the specific handler types.
        /// </summary>
        public event System.EventHandler PictureSelect {
            add {
                System.EventHandler handler;
                System.EventHandler updated;
                do {
                    handler = this.ar;
                    updated = ((System.EventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ar, updated, handler)) != (object)(handler));
            }
            remove {
                System.EventHandler handler;
                System.EventHandler updated;
                do {
                    handler = this.ar;
                    updated = ((System.EventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ar, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in at, using the _DHighEditEvents_FieldInsertEventHandler delegate type
        /// for both the field's contents and the cast.
        /// </summary>
        public event _DHighEditEvents_FieldInsertEventHandler FieldInsert {
            add {
                _DHighEditEvents_FieldInsertEventHandler handler;
                _DHighEditEvents_FieldInsertEventHandler updated;
                do {
                    handler = this.at;
                    updated = ((_DHighEditEvents_FieldInsertEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.at, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FieldInsertEventHandler handler;
                _DHighEditEvents_FieldInsertEventHandler updated;
                do {
                    handler = this.at;
                    updated = ((_DHighEditEvents_FieldInsertEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.at, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in au. This event is exposed under the name FontEvent, and its accessors
        /// follow the same loop.
        /// </summary>
        public event _DHighEditEvents_FontEventHandler FontEvent {
            add {
                _DHighEditEvents_FontEventHandler handler;
                _DHighEditEvents_FontEventHandler updated;
                do {
                    handler = this.au;
                    updated = ((_DHighEditEvents_FontEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.au, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FontEventHandler handler;
                _DHighEditEvents_FontEventHandler updated;
                do {
                    handler = this.au;
                    updated = ((_DHighEditEvents_FontEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.au, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in av, updated only through CompareExchange after each Combine or Remove.
        /// </summary>
        public event _DHighEditEvents_FontSizeEventHandler FontSize {
            add {
                _DHighEditEvents_FontSizeEventHandler handler;
                _DHighEditEvents_FontSizeEventHandler updated;
                do {
                    handler = this.av;
                    updated = ((_DHighEditEvents_FontSizeEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.av, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FontSizeEventHandler handler;
                _DHighEditEvents_FontSizeEventHandler updated;
                do {
                    handler = this.av;
                    updated = ((_DHighEditEvents_FontSizeEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.av, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in aw. A failed swap leaves aw untouched, and the next pass reads it
        /// again.
        /// </summary>
        public event _DHighEditEvents_FileExistsEventHandler FileExists {
            add {
                _DHighEditEvents_FileExistsEventHandler handler;
                _DHighEditEvents_FileExistsEventHandler updated;
                do {
                    handler = this.aw;
                    updated = ((_DHighEditEvents_FileExistsEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aw, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FileExistsEventHandler handler;
                _DHighEditEvents_FileExistsEventHandler updated;
                do {
                    handler = this.aw;
                    updated = ((_DHighEditEvents_FileExistsEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.aw, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ax, following the same rules for duplicates, null values and removing
        /// the last handler.
        /// </summary>
        public event _DHighEditEvents_FieldSelectEventHandler FieldSelect {
            add {
                _DHighEditEvents_FieldSelectEventHandler handler;
                _DHighEditEvents_FieldSelectEventHandler updated;
                do {
                    handler = this.ax;
                    updated = ((_DHighEditEvents_FieldSelectEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ax, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FieldSelectEventHandler handler;
                _DHighEditEvents_FieldSelectEventHandler updated;
                do {
                    handler = this.ax;
                    updated = ((_DHighEditEvents_FieldSelectEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ax, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Handlers live in ay, the field for the last event declared in this file.
        /// </summary>
        public event _DHighEditEvents_FieldEndEventHandler FieldEnd {
            add {
                _DHighEditEvents_FieldEndEventHandler handler;
                _DHighEditEvents_FieldEndEventHandler updated;
                do {
                    handler = this.ay;
                    updated = ((_DHighEditEvents_FieldEndEventHandler)(System.Delegate.Combine(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ay, updated, handler)) != (object)(handler));
            }
            remove {
                _DHighEditEvents_FieldEndEventHandler handler;
                _DHighEditEvents_FieldEndEventHandler updated;
                do {
                    handler = this.ay;
                    updated = ((_DHighEditEvents_FieldEndEventHandler)(System.Delegate.Remove(handler, value)));
                } while ((object)(System.Threading.Interlocked.CompareExchange(ref this.ay, updated, handler)) != (object)(handler));
            }
        }

        /// <summary>
        /// Forwards to ocx.GetSpacings, passing all three ref arguments through unchanged. Whatever
        /// values ocx writes into pnSpacing, pnSpaceBefore and pnSpaceAfter reach the caller's
        /// variables directly, and the caller gets back ocx's bool result unchanged. The method is
        /// virtual, so a subclass can wrap or replace the call.
        /// </summary>
        public virtual bool GetSpacings(ref short pnSpacing, ref int pnSpaceBefore, ref int pnSpaceAfter) {
            // If ocx is null, the call stops here before touching it. The caller then gets
            // AxHost's InvalidActiveXStateException, naming GetSpacings as a method invoke, rather
            // than a NullReferenceException.
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSpacings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Since the parameters are passed by ref, the values the caller supplies are visible
            // to ocx, and anything ocx stores replaces them once it returns.
            bool ret = this.ocx.GetSpacings(ref pnSpacing, ref pnSpaceBefore, ref pnSpaceAfter);
            return ret;
        }
    }
}
#pragma warning restore 1591
