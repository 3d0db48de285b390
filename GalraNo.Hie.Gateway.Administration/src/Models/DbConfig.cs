/*
 * Form model for SQL Server connection details; every field is required and the password is
 * entered twice.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Web.Mvc;
using CompareAttribute = System.Web.Mvc.CompareAttribute;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class DbConfig
    {
        [Display(Name = "Data Source", Description = "SQL server and instance name")]
        [Required]
        public string DataSource { get; set; }
        [Display(Name = "Initial Catalog", Description = "Database name")]
        [Required]
        public string InitialCatalog { get; set; }
        [Display(Name = "User ID", Description = "SQL server user id")]
        [Required]
        public string UserId { get; set; }
        [Required]
        [Display(Name = "Password", Description = "SQL server password")]
        [PasswordPropertyText]
        public string Password { get; set; }
        [Required]
        [Display(Name = "Confirm Password", Description = "SQL server password"), Compare("Password")]
        [PasswordPropertyText]
        public string ConfirmPassword { get; set; }
    }
}
