/*
 * Form model for an email server credential: server address, user name and a password entered
 * twice, all of them required.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class EmailCredential
    {
        /// <summary>
        /// Both identifiers render as hidden inputs with blank labels, so they survive the post
        /// back.
        /// </summary>
        [UIHint("Hidden")]
        [DisplayName(" ")]
        public Guid UniqueId { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public Guid EmailId { get; set; }

        [DisplayName("Server address")]
        [Required]
        public string ServerAddress { get; set; }

        [DisplayName("User name")]
        [Required]
        public string UserName { get; set; }

        [DisplayName("Password")]
        [DataType(DataType.Password)]
        [Required]
        public string Password { get; set; }

        [DisplayName("Confirm password")]
        [DataType(DataType.Password)][Required]
        public string ConfirmPassword { get; set; }

        /// <summary>
        /// Excluded from scaffolded views, so these audit fields are not edited on the form.
        /// </summary>
        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
